/*
 * Stands in for both the container and its one connection point. FindConnectionPoint hands back
 * the fake itself, Advise stores each sink under a fresh cookie, and Unadvise drops it. Each step
 * is appended to Log in the order the tests compare against.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;

namespace InteropTests
{
    /// <summary>
    /// A component's connection point, written for the tests: it records Advise, Unadvise and
    /// lookups, and calls the advised sinks as the component would.
    /// </summary>
    public class FakeConnectionPoint : UCOMIConnectionPointContainer, UCOMIConnectionPoint
    {
        private readonly Dictionary<int, object> sinks = new Dictionary<int, object>();
        private int nextCookie = 100;
        public readonly List<string> Log = new List<string>();

        public int SinkCount { get { return sinks.Count; } }

        public void Fire<TSink>(Action<TSink> call)
        {
            // The sinks are copied first, so a sink that unadvises during the call cannot break
            // the enumeration. Each sink must implement TSink, or the cast throws.
            foreach (object sink in sinks.Values.ToList()) call((TSink)sink);
        }

        public void FindConnectionPoint(ref Guid riid, out UCOMIConnectionPoint ppCP)
        {
            // The requested interface is only logged, and the same fake is returned whatever riid
            // holds.
            Log.Add("Find " + riid);
            ppCP = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            // Cookies start at 100 and are never reused, so after Unadvise 101 the next Advise
            // gets 102.
            pdwCookie = nextCookie++;
            sinks.Add(pdwCookie, pUnkSink);
            Log.Add("Advise " + pdwCookie);
        }

        public void Unadvise(int dwCookie)
        {
            // An unknown cookie removes nothing but is still logged.
            sinks.Remove(dwCookie);
            Log.Add("Unadvise " + dwCookie);
        }

        /// <summary>
        /// Any call that reaches these members fails with NotSupportedException.
        /// </summary>
        public void EnumConnectionPoints(out UCOMIEnumConnectionPoints ppEnum) { throw new NotSupportedException(); }
        public void GetConnectionInterface(out Guid pIID) { throw new NotSupportedException(); }
        public void GetConnectionPointContainer(out UCOMIConnectionPointContainer ppCPC) { throw new NotSupportedException(); }
        public void EnumConnections(out UCOMIEnumConnections ppEnum) { throw new NotSupportedException(); }
    }
}
