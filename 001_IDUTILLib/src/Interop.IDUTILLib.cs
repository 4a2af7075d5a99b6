/*
 * Gives managed code access to a COM card component: it reads the card with ReadCard, exposes
 * personalCode and three name strings, and raises CardInserted and CardRemoved. Calls reach the
 * component through Icard by dispatch ID. The card interface combines Icard with the event
 * interface, and its CoClass attribute makes new card() create a cardClass. IcardEvents_SinkHelper
 * implements the outgoing IcardEvents interface and passes each COM callback on to the delegate
 * stored in its field.
 */
namespace IDUTILLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// With ClassInterfaceType.None, COM sees this object only through the interfaces it
    /// implements, here IcardEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class IcardEvents_SinkHelper : IcardEvents
    {
        public IcardEvents_CardRemovedEventHandler m_CardRemovedDelegate;
        public IcardEvents_CardInsertedEventHandler m_CardInsertedDelegate;
        public int m_dwCookie;

        /// <summary>
        /// Because the constructor is internal, only this assembly can create sinks, and each one
        /// starts with no delegates attached.
        /// </summary>
        internal IcardEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_CardRemovedDelegate = null;
            this.m_CardInsertedDelegate = null;
        }

        public void CardRemoved()
        {
            // If no handler is attached, the callback is ignored instead of throwing
            // NullReferenceException.
            if (this.m_CardRemovedDelegate != null)
            {
                this.m_CardRemovedDelegate();
            }
        }

        public void CardInserted()
        {
            if (this.m_CardInsertedDelegate != null)
            {
                this.m_CardInsertedDelegate();
            }
        }
    }

    /// <summary>
    /// Each DispId has to match the component's dispatch table. FDual allows calls through either
    /// the vtable or IDispatch.
    /// </summary>
    [ComImport, Guid("55121C22-6AD2-43B3-9AB0-73C222156560"), TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Icard
    {
        /// <summary>
        /// MarshalAs BStr turns the COM BSTR that is returned into a managed string.
        /// </summary>
        [DispId(1)]
        string personalCode { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; }
        [DispId(2)]
        string firstName1 { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; }
        [DispId(3)]
        string firstName2 { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; }
        [DispId(4)]
        string familyName { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        void ReadCard();
    }

    /// <summary>
    /// The coclass interface: <c>new card()</c> creates a cardClass.
    /// </summary>
    [ComImport, Guid("55121C22-6AD2-43B3-9AB0-73C222156560"), CoClass(typeof(cardClass))]
    public interface card : Icard, IcardEvents_Event
    {
    }

    /// <summary>
    /// ComEventInterface ties these .NET events to the IcardEvents source interface and to the
    /// named provider type that handles subscription.
    /// </summary>
    [ComEventInterface(typeof(IcardEvents), typeof(IcardEvents_EventProvider)), ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface IcardEvents_Event
    {
        event IcardEvents_CardInsertedEventHandler CardInserted;
        event IcardEvents_CardRemovedEventHandler CardRemoved;
    }

    [ComImport, Guid("AD969B72-1EDF-44CC-8CCD-6C061B7286DF"), TypeLibType(TypeLibTypeFlags.FDispatchable), InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    public interface IcardEvents
    {
        /// <summary>
        /// PreserveSig keeps the signature exactly as declared, so no HRESULT is translated into an
        /// exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(1)]
        void CardInserted();
        [MethodImpl(MethodImplOptions.PreserveSig | MethodImplOptions.InternalCall), DispId(2)]
        void CardRemoved();
    }

    [ComVisible(false)]
    public delegate void IcardEvents_CardInsertedEventHandler();

    [ComVisible(false)]
    public delegate void IcardEvents_CardRemovedEventHandler();

    /// <summary>
    /// ComSourceInterfaces names the outgoing interface by its managed type name as a
    /// double-null-terminated list.
    /// </summary>
    [ComImport, ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("IDUTILLib.IcardEvents\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("7F9F89F2-F12B-4B25-9C69-7358F38B898B")]
    public class cardClass : Icard, card, IcardEvents_Event
    {
        [DispId(1)]
        public virtual extern string personalCode { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; }
        [DispId(2)]
        public virtual extern string firstName1 { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; }
        [DispId(3)]
        public virtual extern string firstName2 { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; }
        [DispId(4)]
        public virtual extern string familyName { [return: MarshalAs(UnmanagedType.BStr)] [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; }
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        public virtual extern void ReadCard();
        /// <summary>
        /// These extern events are supplied by the runtime and follow the ComEventInterface mapping
        /// from IcardEvents_Event.
        /// </summary>
        public virtual extern event IcardEvents_CardInsertedEventHandler CardInserted;
        public virtual extern event IcardEvents_CardRemovedEventHandler CardRemoved;
    }
}
