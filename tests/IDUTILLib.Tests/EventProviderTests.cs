/*
 * Tests drive the internal event provider through a fake container and connection point, creating
 * it by reflection because its type is internal. Container records the interface id it was asked
 * for and always returns one Point. Point hands out rising cookies, keeps each advised sink under
 * its cookie, and fails the test when an unknown cookie is unadvised. The tests subscribe
 * handlers, fire events through the stored sinks and check which cookies remain after removal or
 * Dispose.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using IDUTILLib;
using Xunit;

namespace IDUTILLib.Tests
{
    // A managed event source standing in for the card's COM connection point.
    class Point : UCOMIConnectionPoint
    {
        public readonly Dictionary<int, IcardEvents> Sinks = new Dictionary<int, IcardEvents>();
        /// <summary>
        /// Cookies start at 41, so the first two Advise calls yield 41 and 42, which the first test
        /// checks.
        /// </summary>
        int next = 41;

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = next++;
            Sinks[pdwCookie] = (IcardEvents)pUnkSink;
        }

        public void Unadvise(int dwCookie)
        {
            // Failing on a missing key makes each test also prove the provider unadvises only
            // cookies it received, and each at most once.
            Assert.True(Sinks.Remove(dwCookie), "unknown cookie " + dwCookie);
        }

        public void FireInserted()
        {
            // Iterating a copy means a handler that subscribes or unsubscribes while firing cannot
            // break the enumeration.
            foreach (IcardEvents sink in new List<IcardEvents>(Sinks.Values)) sink.CardInserted();
        }

        public void GetConnectionInterface(out Guid pIID) => throw new NotImplementedException();
        public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC) => throw new NotImplementedException();
        public void EnumConnections(out UCOMIEnumConnections ppEnum) => throw new NotImplementedException();
    }

    class Container : UCOMIConnectionPointContainer
    {
        public readonly Point Point = new Point();
        public Guid Asked;

        public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
        {
            Asked = riid;
            ppCP = Point;
        }

        public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum) => throw new NotImplementedException();
    }

    public class EventProviderTests
    {
        /// <summary>
        /// The container is passed as the provider's single constructor argument.
        /// </summary>
        static IcardEvents_Event Provider(Container source) =>
            (IcardEvents_Event)Activator.CreateInstance(typeof(card).Assembly.GetType("IDUTILLib.IcardEvents_EventProvider"), source);

        [Fact]
        public void EachHandlerIsAdvisedWithItsOwnCookieAndRemovedByIt()
        {
            var source = new Container();
            var events = Provider(source);
            var ran = new List<string>();
            IcardEvents_CardInsertedEventHandler first = () => ran.Add("first");
            IcardEvents_CardInsertedEventHandler second = () => ran.Add("second");

            events.CardInserted += first;
            events.CardInserted += second;
            Assert.Equal(typeof(IcardEvents).GUID, source.Asked);
            // Each += advises a separate sink, so two handlers hold two cookies.
            Assert.Equal(new[] { 41, 42 }, source.Point.Sinks.Keys);
            source.Point.FireInserted();
            Assert.Equal(new[] { "first", "second" }, ran);

            // Only cookie 41 is unadvised; the list still holds one sink, so the connection point
            // is kept.
            events.CardInserted -= first;
            Assert.Equal(new[] { 42 }, source.Point.Sinks.Keys);
            ran.Clear();
            source.Point.FireInserted();
            Assert.Equal(new[] { "second" }, ran);
        }

        [Fact]
        public void DisposeUnadvisesEverySinkStillAdvised()
        {
            var source = new Container();
            var events = Provider(source);
            events.CardInserted += () => { };
            events.CardRemoved += () => { };
            Assert.Equal(2, source.Point.Sinks.Count);

            ((IDisposable)events).Dispose();
            // Dispose unadvises both sinks, one per event, through the checking Unadvise.
            Assert.Empty(source.Point.Sinks);
        }
    }
}
