/*
 * Bridges COM connection-point events for card insertion and removal to .NET delegates. The
 * constructor casts the given COM object to a connection-point container, and the first add looks
 * up the connection point through Init. Each add advises a new sink helper that carries one
 * delegate and keeps its cookie. Each remove unadvises the first helper holding an equal delegate,
 * and removing the last one releases the connection point so the next add starts over. Every
 * method locks on the instance.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;
using System.Threading;

namespace IDUTILLib
{
	internal sealed partial class IcardEvents_EventProvider : IcardEvents_Event, IDisposable
	{
		private UCOMIConnectionPointContainer m_ConnectionPointContainer;

		private ArrayList m_aEventSinkHelpers;

		private UCOMIConnectionPoint m_ConnectionPoint;

		public IcardEvents_EventProvider(object RCWvariable)
		{
			m_ConnectionPointContainer = (UCOMIConnectionPointContainer)RCWvariable;
		}

		private void Init()
		{
			// Identifier of the event interface whose connection point is looked up; Init runs
			// only while m_ConnectionPoint is null, so it runs once per advise cycle.
			Guid riid = new Guid(new byte[] { 114, 155, 150, 173, 223, 30, 204, 68, 140, 205, 108, 6, 27, 114, 134, 223 });
			m_ConnectionPointContainer.FindConnectionPoint(ref riid, out m_ConnectionPoint);
			m_aEventSinkHelpers = new ArrayList();
		}

		public void add_CardRemoved(IcardEvents_CardRemovedEventHandler eventHandler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				IcardEvents_SinkHelper icardEvents_SinkHelper = new IcardEvents_SinkHelper();
				// Advise writes the cookie straight into the helper for a later Unadvise; the
				// delegate and list entry are set only after Advise returns, so a failing Advise
				// leaves the list unchanged.
				m_ConnectionPoint.Advise(icardEvents_SinkHelper, out icardEvents_SinkHelper.m_dwCookie);
				icardEvents_SinkHelper.m_CardRemovedDelegate = eventHandler;
				m_aEventSinkHelpers.Add(icardEvents_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_CardRemoved(IcardEvents_CardRemovedEventHandler eventHandler)
		{
			Monitor.Enter(this);
			try
			{
				// The loop breaks right after RemoveAt, so indices shifted by the removal are
				// never read.
				int count = m_aEventSinkHelpers.Count;
				for (int i = 0; i < count; i++)
				{
					IcardEvents_SinkHelper icardEvents_SinkHelper = (IcardEvents_SinkHelper)m_aEventSinkHelpers[i];
					// Delegate equality compares target and method, so adding the same handler
					// twice advises two sinks and each remove drops only the first match.
					if (icardEvents_SinkHelper.m_CardRemovedDelegate != null && icardEvents_SinkHelper.m_CardRemovedDelegate.Equals(eventHandler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(icardEvents_SinkHelper.m_dwCookie);
						// A count of 1 means the list has just become empty, for example one
						// handler added then removed; both fields are cleared so a later add calls
						// Init again.
						if (count != 1)
						{
							break;
						}
						Marshal.ReleaseComObject(m_ConnectionPoint);
						m_ConnectionPoint = null;
						m_aEventSinkHelpers = null;
						break;
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void add_CardInserted(IcardEvents_CardInsertedEventHandler eventHandler)
		{
			Monitor.Enter(this);
			try
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}
				IcardEvents_SinkHelper icardEvents_SinkHelper = new IcardEvents_SinkHelper();
				m_ConnectionPoint.Advise(icardEvents_SinkHelper, out icardEvents_SinkHelper.m_dwCookie);
				icardEvents_SinkHelper.m_CardInsertedDelegate = eventHandler;
				m_aEventSinkHelpers.Add(icardEvents_SinkHelper);
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void remove_CardInserted(IcardEvents_CardInsertedEventHandler eventHandler)
		{
			Monitor.Enter(this);
			try
			{
				int count = m_aEventSinkHelpers.Count;
				for (int i = 0; i < count; i++)
				{
					IcardEvents_SinkHelper icardEvents_SinkHelper = (IcardEvents_SinkHelper)m_aEventSinkHelpers[i];
					if (icardEvents_SinkHelper.m_CardInsertedDelegate != null && icardEvents_SinkHelper.m_CardInsertedDelegate.Equals(eventHandler))
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(icardEvents_SinkHelper.m_dwCookie);
						if (count != 1)
						{
							break;
						}
						Marshal.ReleaseComObject(m_ConnectionPoint);
						m_ConnectionPoint = null;
						m_aEventSinkHelpers = null;
						break;
					}
				}
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		event IcardEvents_CardInsertedEventHandler IcardEvents_Event.CardInserted
		{
			// Explicit event accessors forward to the public add_ and remove_ methods.
			add { add_CardInserted(value); }
			remove { remove_CardInserted(value); }
		}

		event IcardEvents_CardRemovedEventHandler IcardEvents_Event.CardRemoved
		{
			add { add_CardRemoved(value); }
			remove { remove_CardRemoved(value); }
		}

		// Unadvises every sink still advised and releases the connection point.
		public void Finalize()
		{
			Monitor.Enter(this);
			// Exceptions from Unadvise or the release are swallowed, so Dispose still reaches
			// SuppressFinalize.
			try
			{
				// Null means Init never ran or the last handler was already removed, leaving
				// nothing to release.
				if (m_ConnectionPoint == null)
				{
					return;
				}
				foreach (IcardEvents_SinkHelper icardEvents_SinkHelper in m_aEventSinkHelpers)
				{
					m_ConnectionPoint.Unadvise(icardEvents_SinkHelper.m_dwCookie);
				}
				m_aEventSinkHelpers.Clear();
				Marshal.ReleaseComObject(m_ConnectionPoint);
			}
			catch (Exception)
			{
			}
			finally
			{
				Monitor.Exit(this);
			}
		}

		public void Dispose()
		{
			Finalize();
			// Cleanup has already run, so the garbage collector is told not to finalize this
			// instance.
			GC.SuppressFinalize(this);
		}
	}
}
