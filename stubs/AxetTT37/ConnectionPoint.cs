// Stand-in: the connection point of the line ActiveX control, which is not in the project and
// cannot run here (there is no COM). It keeps the advised sinks so that events can be fired at them.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices.ComTypes;

namespace AxetTT37
{
    /// <summary>
    /// The control's connection point container and its one connection point in one object.
    /// </summary>
    public class ConnectionPoint : IConnectionPointContainer, IConnectionPoint
    {
        private readonly Dictionary<int, object> sinks = new Dictionary<int, object>();
        private int lastCookie;

        /// <summary>The advised sinks, copied, so that a handler may subscribe or unsubscribe while
        /// an event is fired at them.</summary>
        public List<object> Sinks
        {
            get { return new List<object>(sinks.Values); }
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            ppCP = this;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = ++lastCookie;
            sinks.Add(pdwCookie, pUnkSink);
        }

        public void Unadvise(int dwCookie)
        {
            sinks.Remove(dwCookie);
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotSupportedException();
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            throw new NotSupportedException();
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            ppCPC = this;
        }

        public void EnumConnections(out IEnumConnections ppEnum)
        {
            throw new NotSupportedException();
        }
    }
}
