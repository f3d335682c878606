/*
 * Receives DSysInfoEvents notifications through the interface it implements and hands each one to
 * a matching public delegate field, with one field per event method. Each method checks its own
 * field and calls it with the same arguments when it is not null. When the field is null the
 * notification is dropped silently. Other code must assign the fields after creating the helper,
 * since the constructor leaves every delegate null. Three methods pass a ref bool cancel through,
 * so a handler can change the value the caller reads back.
 */
namespace SysInfoLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// With ClassInterfaceType.None no class interface is produced for COM clients, so they reach
    /// this object only through DSysInfoEvents.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class DSysInfoEvents_SinkHelper : DSysInfoEvents
    {
        // Fields
        public DSysInfoEvents_TimeChangedEventHandler m_TimeChangedDelegate;
        public DSysInfoEvents_SysColorsChangedEventHandler m_SysColorsChangedDelegate;
        public DSysInfoEvents_SettingChangedEventHandler m_SettingChangedDelegate;
        public DSysInfoEvents_QueryChangeConfigEventHandler m_QueryChangeConfigDelegate;
        public DSysInfoEvents_PowerSuspendEventHandler m_PowerSuspendDelegate;
        public DSysInfoEvents_PowerStatusChangedEventHandler m_PowerStatusChangedDelegate;
        public DSysInfoEvents_PowerResumeEventHandler m_PowerResumeDelegate;
        public DSysInfoEvents_PowerQuerySuspendEventHandler m_PowerQuerySuspendDelegate;
        public DSysInfoEvents_DisplayChangedEventHandler m_DisplayChangedDelegate;
        public DSysInfoEvents_DevModeChangedEventHandler m_DevModeChangedDelegate;
        public DSysInfoEvents_DeviceRemovePendingEventHandler m_DeviceRemovePendingDelegate;
        public DSysInfoEvents_DeviceRemoveCompleteEventHandler m_DeviceRemoveCompleteDelegate;
        public DSysInfoEvents_DeviceQueryRemoveFailedEventHandler m_DeviceQueryRemoveFailedDelegate;
        public DSysInfoEvents_DeviceQueryRemoveEventHandler m_DeviceQueryRemoveDelegate;
        public DSysInfoEvents_DeviceOtherEventEventHandler m_DeviceOtherEventDelegate;
        public DSysInfoEvents_DeviceArrivalEventHandler m_DeviceArrivalDelegate;
        public DSysInfoEvents_ConfigChangedEventHandler m_ConfigChangedDelegate;
        public DSysInfoEvents_ConfigChangeCancelledEventHandler m_ConfigChangeCancelledDelegate;
        /// <summary>
        /// Set to 0 in the constructor and never read or written again by this class, so any other
        /// value comes from code outside it.
        /// </summary>
        public int m_dwCookie;

        // Methods
        internal DSysInfoEvents_SinkHelper()
        {
            // Every delegate starts null, so each event method does nothing until a handler is
            // assigned to its field. Because the constructor is internal, only code in this
            // assembly can create the helper.
            this.m_dwCookie = 0;
            this.m_TimeChangedDelegate = null;
            this.m_SysColorsChangedDelegate = null;
            this.m_SettingChangedDelegate = null;
            this.m_QueryChangeConfigDelegate = null;
            this.m_PowerSuspendDelegate = null;
            this.m_PowerStatusChangedDelegate = null;
            this.m_PowerResumeDelegate = null;
            this.m_PowerQuerySuspendDelegate = null;
            this.m_DisplayChangedDelegate = null;
            this.m_DevModeChangedDelegate = null;
            this.m_DeviceRemovePendingDelegate = null;
            this.m_DeviceRemoveCompleteDelegate = null;
            this.m_DeviceQueryRemoveFailedDelegate = null;
            this.m_DeviceQueryRemoveDelegate = null;
            this.m_DeviceOtherEventDelegate = null;
            this.m_DeviceArrivalDelegate = null;
            this.m_ConfigChangedDelegate = null;
            this.m_ConfigChangeCancelledDelegate = null;
        }

        public void TimeChanged()
        {
            // Every method below follows this pattern: the null check skips the call when no
            // handler is attached, so the notification is lost rather than raising
            // NullReferenceException.
            if (this.m_TimeChangedDelegate != null)
            {
                this.m_TimeChangedDelegate();
            }
        }

        public void SysColorsChanged()
        {
            if (this.m_SysColorsChangedDelegate != null)
            {
                this.m_SysColorsChangedDelegate();
            }
        }

        /// <summary>
        /// item is passed to the handler unchanged, and this class gives it no meaning.
        /// </summary>
        public void SettingChanged(short item)
        {
            if (this.m_SettingChangedDelegate != null)
            {
                this.m_SettingChangedDelegate(item);
            }
        }

        /// <summary>
        /// If no handler is attached, cancel comes back holding whatever value the caller passed
        /// in.
        /// </summary>
        public void QueryChangeConfig(ref bool cancel)
        {
            if (this.m_QueryChangeConfigDelegate != null)
            {
                // cancel is passed by reference, so each handler in a combined delegate sees the
                // value left by the one before it. For example, if the first handler sets true and
                // the second sets false, the caller reads false.
                this.m_QueryChangeConfigDelegate(ref cancel);
            }
        }

        public void PowerSuspend()
        {
            if (this.m_PowerSuspendDelegate != null)
            {
                this.m_PowerSuspendDelegate();
            }
        }

        public void PowerStatusChanged()
        {
            if (this.m_PowerStatusChangedDelegate != null)
            {
                this.m_PowerStatusChangedDelegate();
            }
        }

        public void PowerResume()
        {
            if (this.m_PowerResumeDelegate != null)
            {
                this.m_PowerResumeDelegate();
            }
        }

        /// <summary>
        /// As with QueryChangeConfig, cancel keeps the caller's value when no handler is attached;
        /// otherwise the last handler's write is what the caller sees.
        /// </summary>
        public void PowerQuerySuspend(ref bool cancel)
        {
            if (this.m_PowerQuerySuspendDelegate != null)
            {
                this.m_PowerQuerySuspendDelegate(ref cancel);
            }
        }

        public void DisplayChanged()
        {
            if (this.m_DisplayChangedDelegate != null)
            {
                this.m_DisplayChangedDelegate();
            }
        }

        public void DevModeChanged()
        {
            if (this.m_DevModeChangedDelegate != null)
            {
                this.m_DevModeChangedDelegate();
            }
        }

        /// <summary>
        /// The four device arguments are forwarded unchanged, and DeviceRemoveComplete,
        /// DeviceQueryRemoveFailed and DeviceArrival use the same signature and forwarding.
        /// </summary>
        public void DeviceRemovePending(int deviceType, int deviceID, string deviceName, int deviceData)
        {
            if (this.m_DeviceRemovePendingDelegate != null)
            {
                this.m_DeviceRemovePendingDelegate(deviceType, deviceID, deviceName, deviceData);
            }
        }

        public void DeviceRemoveComplete(int deviceType, int deviceID, string deviceName, int deviceData)
        {
            if (this.m_DeviceRemoveCompleteDelegate != null)
            {
                this.m_DeviceRemoveCompleteDelegate(deviceType, deviceID, deviceName, deviceData);
            }
        }

        public void DeviceQueryRemoveFailed(int deviceType, int deviceID, string deviceName, int deviceData)
        {
            if (this.m_DeviceQueryRemoveFailedDelegate != null)
            {
                this.m_DeviceQueryRemoveFailedDelegate(deviceType, deviceID, deviceName, deviceData);
            }
        }

        /// <summary>
        /// Only cancel is by ref; the handler's last write to it is what the caller sees.
        /// </summary>
        public void DeviceQueryRemove(int deviceType, int deviceID, string deviceName, int deviceData, ref bool cancel)
        {
            // Without a handler, cancel is left at the value the caller passed in.
            if (this.m_DeviceQueryRemoveDelegate != null)
            {
                this.m_DeviceQueryRemoveDelegate(deviceType, deviceID, deviceName, deviceData, ref cancel);
            }
        }

        /// <summary>
        /// dataPointer arrives as an int and is forwarded as an int, and nothing here dereferences
        /// it.
        /// </summary>
        public void DeviceOtherEvent(int deviceType, string eventName, int dataPointer)
        {
            if (this.m_DeviceOtherEventDelegate != null)
            {
                this.m_DeviceOtherEventDelegate(deviceType, eventName, dataPointer);
            }
        }

        public void DeviceArrival(int deviceType, int deviceID, string deviceName, int deviceData)
        {
            if (this.m_DeviceArrivalDelegate != null)
            {
                this.m_DeviceArrivalDelegate(deviceType, deviceID, deviceName, deviceData);
            }
        }

        /// <summary>
        /// Both numbers reach the handler untouched, old first and new second.
        /// </summary>
        public void ConfigChanged(int oldConfigNum, int newConfigNum)
        {
            if (this.m_ConfigChangedDelegate != null)
            {
                this.m_ConfigChangedDelegate(oldConfigNum, newConfigNum);
            }
        }

        /// <summary>
        /// This method takes no arguments, so the handler learns only that the event occurred.
        /// </summary>
        public void ConfigChangeCancelled()
        {
            if (this.m_ConfigChangeCancelledDelegate != null)
            {
                this.m_ConfigChangeCancelledDelegate();
            }
        }
    }
}
