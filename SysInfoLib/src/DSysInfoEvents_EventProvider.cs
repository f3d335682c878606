/*
 * Connects managed handlers to the control's DSysInfoEvents connection point, one sink per
 * handler. Every add builds a fresh DSysInfoEvents_SinkHelper with only that event's delegate
 * field set, then advises and records it. Every remove looks among the recorded sinks for one
 * holding an equal delegate in that event's field and unadvises it by its cookie. The connection
 * point is looked up once, on the first add, and both paths run under a lock on the sink list, the
 * only shared state; a sink called for an event it was not made for does nothing, because that
 * field is null.
 */
namespace SysInfoLib
{
    using System;
    using System.Collections.Generic;
    using System.Runtime.InteropServices.ComTypes;

    /// <summary>
    /// Creates the DSysInfoEvents sinks: for each handler added it makes a DSysInfoEvents_SinkHelper,
    /// sets the handler as its delegate and advises it on the control's DSysInfoEvents connection
    /// point; removing the handler unadvises that sink.
    /// </summary>
    public sealed class DSysInfoEvents_EventProvider
    {
        /// <summary>
        /// Cast once in the constructor, so an object that is not an IConnectionPointContainer
        /// fails here with InvalidCastException rather than on the first add.
        /// </summary>
        private readonly IConnectionPointContainer container;
        /// <summary>
        /// Null until the first add; Unadvise uses it only after finding a sink, and a sink enters
        /// the list only after Advise has gone through it, so by then it is set.
        /// </summary>
        private IConnectionPoint connectionPoint;
        /// <summary>
        /// One entry per added handler, in add order; the list is also the lock object for add and
        /// remove.
        /// </summary>
        private readonly List<DSysInfoEvents_SinkHelper> sinks = new List<DSysInfoEvents_SinkHelper>();

        public DSysInfoEvents_EventProvider(object control)
        {
            this.container = (IConnectionPointContainer)control;
        }

        private void Advise(Action<DSysInfoEvents_SinkHelper> setDelegate)
        {
            lock (this.sinks)
            {
                if (this.connectionPoint == null)
                {
                    // FindConnectionPoint takes the GUID by ref, so it is copied to a local; the
                    // control must answer for this Type.GUID, as SysInfoControl does by comparing
                    // against the same value.
                    Guid iid = typeof(DSysInfoEvents).GUID;
                    this.container.FindConnectionPoint(ref iid, out this.connectionPoint);
                }
                DSysInfoEvents_SinkHelper sink = new DSysInfoEvents_SinkHelper();
                // The delegate is set before Advise so the sink is complete before the control can
                // call it; if Advise throws, the sink is never added to the list.
                setDelegate(sink);
                this.connectionPoint.Advise(sink, out sink.m_dwCookie);
                this.sinks.Add(sink);
            }
        }

        private void Unadvise(Func<DSysInfoEvents_SinkHelper, Delegate> getDelegate, Delegate handler)
        {
            lock (this.sinks)
            {
                // Find returns the first match, so a handler added twice has two sinks and each
                // remove unadvises the older one; a handler never added matches nothing and
                // nothing happens.
                DSysInfoEvents_SinkHelper sink = this.sinks.Find(s => Equals(getDelegate(s), handler));
                if (sink != null)
                {
                    this.connectionPoint.Unadvise(sink.m_dwCookie);
                    this.sinks.Remove(sink);
                }
            }
        }

        /// <summary>
        /// Every event below repeats this pair: add advises a new sink holding the handler in its
        /// own field, and remove passes that field's getter to Unadvise so only sinks made for this
        /// event are compared.
        /// </summary>
        public event DSysInfoEvents_TimeChangedEventHandler TimeChanged
        {
            add { this.Advise(s => s.m_TimeChangedDelegate = value); }
            remove { this.Unadvise(s => s.m_TimeChangedDelegate, value); }
        }

        public event DSysInfoEvents_SysColorsChangedEventHandler SysColorsChanged
        {
            add { this.Advise(s => s.m_SysColorsChangedDelegate = value); }
            remove { this.Unadvise(s => s.m_SysColorsChangedDelegate, value); }
        }

        public event DSysInfoEvents_SettingChangedEventHandler SettingChanged
        {
            add { this.Advise(s => s.m_SettingChangedDelegate = value); }
            remove { this.Unadvise(s => s.m_SettingChangedDelegate, value); }
        }

        public event DSysInfoEvents_QueryChangeConfigEventHandler QueryChangeConfig
        {
            add { this.Advise(s => s.m_QueryChangeConfigDelegate = value); }
            remove { this.Unadvise(s => s.m_QueryChangeConfigDelegate, value); }
        }

        public event DSysInfoEvents_PowerSuspendEventHandler PowerSuspend
        {
            add { this.Advise(s => s.m_PowerSuspendDelegate = value); }
            remove { this.Unadvise(s => s.m_PowerSuspendDelegate, value); }
        }

        public event DSysInfoEvents_PowerStatusChangedEventHandler PowerStatusChanged
        {
            add { this.Advise(s => s.m_PowerStatusChangedDelegate = value); }
            remove { this.Unadvise(s => s.m_PowerStatusChangedDelegate, value); }
        }

        public event DSysInfoEvents_PowerResumeEventHandler PowerResume
        {
            add { this.Advise(s => s.m_PowerResumeDelegate = value); }
            remove { this.Unadvise(s => s.m_PowerResumeDelegate, value); }
        }

        public event DSysInfoEvents_PowerQuerySuspendEventHandler PowerQuerySuspend
        {
            add { this.Advise(s => s.m_PowerQuerySuspendDelegate = value); }
            remove { this.Unadvise(s => s.m_PowerQuerySuspendDelegate, value); }
        }

        public event DSysInfoEvents_DisplayChangedEventHandler DisplayChanged
        {
            add { this.Advise(s => s.m_DisplayChangedDelegate = value); }
            remove { this.Unadvise(s => s.m_DisplayChangedDelegate, value); }
        }

        public event DSysInfoEvents_DevModeChangedEventHandler DevModeChanged
        {
            add { this.Advise(s => s.m_DevModeChangedDelegate = value); }
            remove { this.Unadvise(s => s.m_DevModeChangedDelegate, value); }
        }

        public event DSysInfoEvents_DeviceRemovePendingEventHandler DeviceRemovePending
        {
            add { this.Advise(s => s.m_DeviceRemovePendingDelegate = value); }
            remove { this.Unadvise(s => s.m_DeviceRemovePendingDelegate, value); }
        }

        public event DSysInfoEvents_DeviceRemoveCompleteEventHandler DeviceRemoveComplete
        {
            add { this.Advise(s => s.m_DeviceRemoveCompleteDelegate = value); }
            remove { this.Unadvise(s => s.m_DeviceRemoveCompleteDelegate, value); }
        }

        public event DSysInfoEvents_DeviceQueryRemoveFailedEventHandler DeviceQueryRemoveFailed
        {
            add { this.Advise(s => s.m_DeviceQueryRemoveFailedDelegate = value); }
            remove { this.Unadvise(s => s.m_DeviceQueryRemoveFailedDelegate, value); }
        }

        public event DSysInfoEvents_DeviceQueryRemoveEventHandler DeviceQueryRemove
        {
            add { this.Advise(s => s.m_DeviceQueryRemoveDelegate = value); }
            remove { this.Unadvise(s => s.m_DeviceQueryRemoveDelegate, value); }
        }

        public event DSysInfoEvents_DeviceOtherEventEventHandler DeviceOtherEvent
        {
            add { this.Advise(s => s.m_DeviceOtherEventDelegate = value); }
            remove { this.Unadvise(s => s.m_DeviceOtherEventDelegate, value); }
        }

        public event DSysInfoEvents_DeviceArrivalEventHandler DeviceArrival
        {
            add { this.Advise(s => s.m_DeviceArrivalDelegate = value); }
            remove { this.Unadvise(s => s.m_DeviceArrivalDelegate, value); }
        }

        public event DSysInfoEvents_ConfigChangedEventHandler ConfigChanged
        {
            add { this.Advise(s => s.m_ConfigChangedDelegate = value); }
            remove { this.Unadvise(s => s.m_ConfigChangedDelegate, value); }
        }

        public event DSysInfoEvents_ConfigChangeCancelledEventHandler ConfigChangeCancelled
        {
            add { this.Advise(s => s.m_ConfigChangeCancelledDelegate = value); }
            remove { this.Unadvise(s => s.m_ConfigChangeCancelledDelegate, value); }
        }
    }
}
