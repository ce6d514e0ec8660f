/*
 * Checks how the event provider wires handlers to a connection-point container. The nested
 * Container acts as both the container and its single connection point, and it records each IID
 * looked up, each sink advised under a counting cookie, and each cookie unadvised. The test adds
 * two handlers and calls the captured sinks directly to see which handlers run. It then removes
 * the handlers and reads back the unadvise record, so the assertions depend on the order in which
 * handlers are added.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;
using Xunit;

namespace CCVIEWERLib.Tests
{
    /// <summary>
    /// The one example of the viewer's event provider: handlers added and removed against a plain
    /// connection-point container, which records the advise/unadvise calls the provider makes.
    /// </summary>
    public class EventProviderTests
    {
        private sealed class Container : IConnectionPointContainer, IConnectionPoint
        {
            public readonly List<Guid> Requested = new List<Guid>();
            public readonly Dictionary<int, object> Sinks = new Dictionary<int, object>();
            public readonly List<int> Unadvised = new List<int>();
            /// <summary>
            /// Starts at 1, so the first two Advise calls yield the cookies 1 and 2 that the test
            /// expects.
            /// </summary>
            private int m_NextCookie = 1;

            /// <summary>
            /// Hands back the same object for whatever IID is asked, so every lookup lands on the
            /// one recorder.
            /// </summary>
            public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP) { Requested.Add(riid); ppCP = this; }
            public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
            public void Advise(object pUnkSink, out int pdwCookie) { pdwCookie = m_NextCookie++; Sinks.Add(pdwCookie, pUnkSink); }
            /// <summary>
            /// Records the cookie before removing it, so the list shows each unadvise even if no
            /// sink is stored under that cookie.
            /// </summary>
            public void Unadvise(int dwCookie) { Unadvised.Add(dwCookie); Sinks.Remove(dwCookie); }
            public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
            public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC) { ppCPC = this; }
            public void EnumConnections(out IEnumConnections ppEnum) { throw new NotSupportedException(); }
        }

        [Fact]
        public void HandlersAreAdvisedForwardedAndUnadvised()
        {
            var control = new Container();
            var provider = new _DCCViewerEvents_EventProvider(control);
            var seen = new List<string>();
            _DCCViewerEvents_ClickEventHandler click = () => seen.Add("click");
            _DCCViewerEvents_OnCompSelectedEventHandler comp = name => seen.Add("comp " + name);

            provider.Click += click;
            provider.OnCompSelected += comp;

            // One entry for two handlers means the provider is expected to look up the connection
            // point once and reuse it.
            Assert.Equal(new[] { new Guid("5DACF9AC-D960-443C-825D-F13C7B6351A2") }, control.Requested);
            Assert.Equal(new[] { 1, 2 }, control.Sinks.Keys);
            // Each sink gets both calls, yet only two entries are expected, so each sink must pass
            // on only the event its own handler was added for.
            foreach (_DCCViewerEvents sink in control.Sinks.Values)
            {
                sink.Click();
                sink.OnCompSelected("U1");
            }
            Assert.Equal(new[] { "click", "comp U1" }, seen);

            provider.Click -= click;
            // Only cookie 1, the Click sink, is released, and the OnCompSelected sink stays
            // advised.
            Assert.Equal(new[] { 1 }, control.Unadvised);

            // The last remove unadvises and then releases the connection point, which only a real
            // COM object allows; this managed container is refused after the unadvise.
            Assert.Throws<ArgumentException>(() => provider.OnCompSelected -= comp);
            Assert.Equal(new[] { 1, 2 }, control.Unadvised);
        }
    }
}
