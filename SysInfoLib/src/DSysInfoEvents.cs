/*
 * Declares the managed shape of the SysInfo control's COM surface. DSysInfoEvents is the event
 * interface that DSysInfoEvents_SinkHelper implements and that the provider looks up by its type
 * GUID. ISysInfo lists the readable properties. Each event method has a delegate with the same
 * parameters, so a sink can forward every call unchanged. Three events pass cancel by ref, which
 * lets a handler answer the control.
 */
namespace SysInfoLib
{
    /// <summary>
    /// The SysInfo control's event interface: the control calls these on each advised sink.
    /// </summary>
    public interface DSysInfoEvents
    {
        void TimeChanged();
        void SysColorsChanged();
        void SettingChanged(short item);
        /// <summary>
        /// After the call the caller reads cancel back, so whatever the sink writes is the answer;
        /// a sink that writes nothing returns the value it was given.
        /// </summary>
        void QueryChangeConfig(ref bool cancel);
        void PowerSuspend();
        void PowerStatusChanged();
        void PowerResume();
        void PowerQuerySuspend(ref bool cancel);
        void DisplayChanged();
        void DevModeChanged();
        void DeviceRemovePending(int deviceType, int deviceID, string deviceName, int deviceData);
        void DeviceRemoveComplete(int deviceType, int deviceID, string deviceName, int deviceData);
        void DeviceQueryRemoveFailed(int deviceType, int deviceID, string deviceName, int deviceData);
        void DeviceQueryRemove(int deviceType, int deviceID, string deviceName, int deviceData, ref bool cancel);
        /// <summary>
        /// Unlike the four device events around it, this one carries an event name and a single int
        /// after the device type, and no device ID.
        /// </summary>
        void DeviceOtherEvent(int deviceType, string eventName, int dataPointer);
        void DeviceArrival(int deviceType, int deviceID, string deviceName, int deviceData);
        void ConfigChanged(int oldConfigNum, int newConfigNum);
        void ConfigChangeCancelled();
    }

    /// <summary>
    /// The SysInfo control's properties and method, as AxSysInfo reads them.
    /// </summary>
    public interface ISysInfo
    {
        /// <summary>
        /// Every member is read-only or a method; the tests expect AxSysInfo's OSVersion and
        /// AboutBox to throw AxHost.InvalidActiveXStateException while no control is attached.
        /// </summary>
        short ACStatus { get; }
        int BatteryFullTime { get; }
        short BatteryLifePercent { get; }
        int BatteryLifeTime { get; }
        short BatteryStatus { get; }
        short OSBuild { get; }
        short OSPlatform { get; }
        float OSVersion { get; }
        float ScrollBarSize { get; }
        float WorkAreaHeight { get; }
        float WorkAreaLeft { get; }
        float WorkAreaTop { get; }
        float WorkAreaWidth { get; }
        void AboutBox();
    }

    /// <summary>
    /// Each delegate matches its DSysInfoEvents method in parameter types, order and ref-ness,
    /// which lets the sink pass its arguments straight through; changing one without the other
    /// stops the sink helper from compiling.
    /// </summary>
    public delegate void DSysInfoEvents_TimeChangedEventHandler();
    public delegate void DSysInfoEvents_SysColorsChangedEventHandler();
    public delegate void DSysInfoEvents_SettingChangedEventHandler(short item);
    public delegate void DSysInfoEvents_QueryChangeConfigEventHandler(ref bool cancel);
    public delegate void DSysInfoEvents_PowerSuspendEventHandler();
    public delegate void DSysInfoEvents_PowerStatusChangedEventHandler();
    public delegate void DSysInfoEvents_PowerResumeEventHandler();
    public delegate void DSysInfoEvents_PowerQuerySuspendEventHandler(ref bool cancel);
    public delegate void DSysInfoEvents_DisplayChangedEventHandler();
    public delegate void DSysInfoEvents_DevModeChangedEventHandler();
    public delegate void DSysInfoEvents_DeviceRemovePendingEventHandler(int deviceType, int deviceID, string deviceName, int deviceData);
    public delegate void DSysInfoEvents_DeviceRemoveCompleteEventHandler(int deviceType, int deviceID, string deviceName, int deviceData);
    public delegate void DSysInfoEvents_DeviceQueryRemoveFailedEventHandler(int deviceType, int deviceID, string deviceName, int deviceData);
    public delegate void DSysInfoEvents_DeviceQueryRemoveEventHandler(int deviceType, int deviceID, string deviceName, int deviceData, ref bool cancel);
    public delegate void DSysInfoEvents_DeviceOtherEventEventHandler(int deviceType, string eventName, int dataPointer);
    public delegate void DSysInfoEvents_DeviceArrivalEventHandler(int deviceType, int deviceID, string deviceName, int deviceData);
    public delegate void DSysInfoEvents_ConfigChangedEventHandler(int oldConfigNum, int newConfigNum);
    public delegate void DSysInfoEvents_ConfigChangeCancelledEventHandler();
}
