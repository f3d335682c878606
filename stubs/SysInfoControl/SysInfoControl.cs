// Stand-in for the SysInfo ActiveX control, not part of SRCV02: there is no COM here. It is the
// control's connection point for DSysInfoEvents: it keeps the sinks advised on it and calls them
// when Raise is called, as the control does when the system changes.
namespace SysInfoStandin
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.InteropServices.ComTypes;
    using SysInfoLib;

    public sealed class SysInfoControl : IConnectionPointContainer, IConnectionPoint
    {
        private readonly Dictionary<int, DSysInfoEvents> sinks = new Dictionary<int, DSysInfoEvents>();
        private int lastCookie;

        public int SinkCount => this.sinks.Count;

        /// <summary>Calls every advised sink, as the control fires an event.</summary>
        public void Raise(Action<DSysInfoEvents> fire)
        {
            foreach (DSysInfoEvents sink in this.sinks.Values.ToList())
            {
                fire(sink);
            }
        }

        public void FindConnectionPoint(ref Guid riid, out IConnectionPoint ppCP)
        {
            ppCP = riid == typeof(DSysInfoEvents).GUID ? this : null;
        }

        public void Advise(object pUnkSink, out int pdwCookie)
        {
            pdwCookie = ++this.lastCookie;
            this.sinks.Add(pdwCookie, (DSysInfoEvents)pUnkSink);
        }

        public void Unadvise(int dwCookie)
        {
            this.sinks.Remove(dwCookie);
        }

        public void GetConnectionInterface(out Guid pIID)
        {
            pIID = typeof(DSysInfoEvents).GUID;
        }

        public void GetConnectionPointContainer(out IConnectionPointContainer ppCPC)
        {
            ppCPC = this;
        }

        public void EnumConnectionPoints(out IEnumConnectionPoints ppEnum)
        {
            throw new NotSupportedException();
        }

        public void EnumConnections(out IEnumConnections ppEnum)
        {
            throw new NotSupportedException();
        }
    }
}
