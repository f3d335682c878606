/*
 * Hosts an ActiveX control inside Windows Forms and turns its COM properties and events into
 * ordinary .NET members. The AxHost base class calls AttachInterfaces, which stores the control's
 * ISysInfo interface in ocx. It then calls CreateSink, which subscribes an
 * AxSysInfoEventMulticaster to the control's DSysInfoEvents connection point. Each COM event
 * reaches a multicaster method, which packs the arguments into an event object and calls the
 * matching RaiseOn method on AxSysInfo, and that method invokes the public .NET event. For the
 * query events, a handler's change to e.cancel is copied back into the COM caller's ref parameter.
 * Property getters and AboutBox throw InvalidActiveXStateException while ocx is null.
 */
namespace AxSysInfoLib {
  using System;
  using System.Runtime.InteropServices;
  using System.Windows.Forms;
  using System.Drawing.Design;
  using System.ComponentModel.Design;
  using System.ComponentModel;

  /// <summary>
  /// The GUID here names the COM class that AxHost creates; it must stay equal to the string passed
  /// to the base constructor. Because DisplayChanged is the default event, double-clicking the
  /// control in the designer wires a handler to it.
  /// </summary>
  [AxHost.ClsidAttribute("{6fba474b-43ac-11ce-9a0e-00aa0062bb4c}")]
  [DesignTimeVisibleAttribute(true)]
  [DefaultEventAttribute("DisplayChanged")]
  public class AxSysInfo : AxHost {

    /// <summary>
    /// Typed COM interface for the hosted control. It stays null until AttachInterfaces succeeds,
    /// and every property getter and AboutBox checks it before calling through.
    /// </summary>
    private SysInfoLib.ISysInfo ocx;

    /// <summary>
    /// Sink object whose methods the COM control calls for each event. It is created in CreateSink
    /// together with the cookie that registers it.
    /// </summary>
    private AxSysInfoEventMulticaster eventMulticaster;

    /// <summary>
    /// Registration of the sink on the control's DSysInfoEvents connection point. DetachSink
    /// disconnects through it, and it stays null if CreateSink failed.
    /// </summary>
    private AxHost.ConnectionPointCookie cookie;

    /// <summary>
    /// The base constructor takes the CLSID without braces. Registering AboutBox as the about-box
    /// delegate lets the designer's About command reach the control's own dialog.
    /// </summary>
    public AxSysInfo() : 
        base("6fba474b-43ac-11ce-9a0e-00aa0062bb4c") {
      SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
    }


    /// <summary>
    /// Every property below follows this pattern and is read-only. Hidden serialization keeps the
    /// designer from writing a runtime-only value into generated code, and DispId gives the COM
    /// dispatch id of the member. The getter throws InvalidActiveXStateException with kind
    /// PropertyGet while ocx is null. Otherwise it returns the COM value unchanged.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(1)]
    public virtual short ACStatus {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("ACStatus", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.ACStatus;
      }
    }

    /// <summary>
    /// Returns an int as the COM interface gives it; no scaling or range check is applied here.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(5)]
    public virtual int BatteryFullTime {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("BatteryFullTime", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.BatteryFullTime;
      }
    }

    /// <summary>
    /// Returns a short straight from the control, with no clamping to any range.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(3)]
    public virtual short BatteryLifePercent {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("BatteryLifePercent", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.BatteryLifePercent;
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(4)]
    public virtual int BatteryLifeTime {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("BatteryLifeTime", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.BatteryLifeTime;
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(2)]
    public virtual short BatteryStatus {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("BatteryStatus", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.BatteryStatus;
      }
    }

    /// <summary>
    /// Read-only short taken directly from the COM interface, like the other OS members below.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(12)]
    public virtual short OSBuild {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("OSBuild", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.OSBuild;
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(10)]
    public virtual short OSPlatform {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("OSPlatform", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.OSPlatform;
      }
    }

    /// <summary>
    /// Returned as a float exactly as the control reports it. No parsing into major and minor parts
    /// is done here.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(11)]
    public virtual float OSVersion {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("OSVersion", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.OSVersion;
      }
    }

    /// <summary>
    /// The float values here and in the WorkArea properties are passed through without unit
    /// conversion, so callers must work in whatever units the control uses.
    /// </summary>
    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(13)]
    public virtual float ScrollBarSize {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("ScrollBarSize", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.ScrollBarSize;
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(8)]
    public virtual float WorkAreaHeight {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("WorkAreaHeight", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.WorkAreaHeight;
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(7)]
    public virtual float WorkAreaLeft {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("WorkAreaLeft", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.WorkAreaLeft;
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(6)]
    public virtual float WorkAreaTop {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("WorkAreaTop", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.WorkAreaTop;
      }
    }

    [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
    [DispId(9)]
    public virtual float WorkAreaWidth {
      get {
        if ((this.ocx == null)) {
          throw new AxHost.InvalidActiveXStateException("WorkAreaWidth", AxHost.ActiveXInvokeKind.PropertyGet);
        }
        return this.ocx.WorkAreaWidth;
      }
    }

    /// <summary>
    /// Every event below is raised only through its matching RaiseOn method, which the multicaster
    /// calls. Events typed System.EventHandler always receive a new empty EventArgs, while the
    /// others receive an object holding the COM arguments.
    /// </summary>
    public event System.EventHandler TimeChanged;

    public event System.EventHandler SysColorsChanged;

    public event DSysInfoEvents_SettingChangedEventHandler SettingChanged;

    /// <summary>
    /// Handlers may set e.cancel, and that value is copied back into the COM call's ref parameter
    /// after all handlers return.
    /// </summary>
    public event DSysInfoEvents_QueryChangeConfigEventHandler QueryChangeConfig;

    public event System.EventHandler PowerSuspend;

    public event System.EventHandler PowerStatusChanged;

    public event System.EventHandler PowerResume;

    public event DSysInfoEvents_PowerQuerySuspendEventHandler PowerQuerySuspend;

    public event System.EventHandler DisplayChanged;

    public event System.EventHandler DevModeChanged;

    public event DSysInfoEvents_DeviceRemovePendingEventHandler DeviceRemovePending;

    public event DSysInfoEvents_DeviceRemoveCompleteEventHandler DeviceRemoveComplete;

    public event DSysInfoEvents_DeviceQueryRemoveFailedEventHandler DeviceQueryRemoveFailed;

    public event DSysInfoEvents_DeviceQueryRemoveEventHandler DeviceQueryRemove;

    public event DSysInfoEvents_DeviceOtherEventEventHandler DeviceOtherEvent;

    public event DSysInfoEvents_DeviceArrivalEventHandler DeviceArrival;

    public event DSysInfoEvents_ConfigChangedEventHandler ConfigChanged;

    public event System.EventHandler ConfigChangeCancelled;

    /// <summary>
    /// Forwards to the control's own about box and throws with kind MethodInvoke if the interface
    /// was never attached.
    /// </summary>
    public virtual void AboutBox() {
      if ((this.ocx == null)) {
        throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
      }
      this.ocx.AboutBox();
    }

    /// <summary>
    /// Builds the sink with this control as its parent, then advises the control's connection point
    /// for DSysInfoEvents. Any exception is swallowed. If ocx is null or the connection point
    /// cannot be joined, properties still work but no events ever reach the .NET side, and cookie
    /// stays null.
    /// </summary>
    protected override void CreateSink() {
      // Create the Event Binder object.
      try {
        this.eventMulticaster = new AxSysInfoEventMulticaster(this);
        this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(SysInfoLib.DSysInfoEvents));
      }
      catch (System.Exception ) {
      }
    }

    /// <summary>
    /// Undoes the registration made in CreateSink. When cookie is null because CreateSink failed,
    /// the resulting exception is caught, so detaching never throws.
    /// </summary>
    protected override void DetachSink() {
      try {
        this.cookie.Disconnect();
      }
      catch (System.Exception ) {
      }
    }

    /// <summary>
    /// Casts the control's underlying COM object to ISysInfo. If the cast fails, the exception is
    /// dropped and ocx stays null. Every later property access or AboutBox call then throws
    /// InvalidActiveXStateException instead of failing in COM.
    /// </summary>
    protected override void AttachInterfaces() {
      try {
        this.ocx = ((SysInfoLib.ISysInfo)(this.GetOcx()));
      }
      catch (System.Exception ) {
      }
    }

    /// <summary>
    /// Every RaiseOn method has this shape. The null check skips the call when no handler is
    /// subscribed, and the sender is whatever the multicaster passes, which is always the AxSysInfo
    /// itself.
    /// </summary>
    internal void RaiseOnTimeChanged(object sender, System.EventArgs e) {
      if ((this.TimeChanged != null)) {
        this.TimeChanged(sender, e);
      }
    }

    internal void RaiseOnSysColorsChanged(object sender, System.EventArgs e) {
      if ((this.SysColorsChanged != null)) {
        this.SysColorsChanged(sender, e);
      }
    }

    /// <summary>
    /// Passes the event object through unchanged; item is the short received from COM.
    /// </summary>
    internal void RaiseOnSettingChanged(object sender, DSysInfoEvents_SettingChangedEvent e) {
      if ((this.SettingChanged != null)) {
        this.SettingChanged(sender, e);
      }
    }

    /// <summary>
    /// All handlers share one event object, so each sees the cancel value left by the handler
    /// before it, and the last one to write wins. The multicaster reads e.cancel only after this
    /// method returns.
    /// </summary>
    internal void RaiseOnQueryChangeConfig(object sender, DSysInfoEvents_QueryChangeConfigEvent e) {
      if ((this.QueryChangeConfig != null)) {
        this.QueryChangeConfig(sender, e);
      }
    }

    internal void RaiseOnPowerSuspend(object sender, System.EventArgs e) {
      if ((this.PowerSuspend != null)) {
        this.PowerSuspend(sender, e);
      }
    }

    internal void RaiseOnPowerStatusChanged(object sender, System.EventArgs e) {
      if ((this.PowerStatusChanged != null)) {
        this.PowerStatusChanged(sender, e);
      }
    }

    internal void RaiseOnPowerResume(object sender, System.EventArgs e) {
      if ((this.PowerResume != null)) {
        this.PowerResume(sender, e);
      }
    }

    /// <summary>
    /// Same shared-object cancel rule as QueryChangeConfig. The multicaster copies the final
    /// e.cancel back to the COM caller.
    /// </summary>
    internal void RaiseOnPowerQuerySuspend(object sender, DSysInfoEvents_PowerQuerySuspendEvent e) {
      if ((this.PowerQuerySuspend != null)) {
        this.PowerQuerySuspend(sender, e);
      }
    }

    internal void RaiseOnDisplayChanged(object sender, System.EventArgs e) {
      if ((this.DisplayChanged != null)) {
        this.DisplayChanged(sender, e);
      }
    }

    internal void RaiseOnDevModeChanged(object sender, System.EventArgs e) {
      if ((this.DevModeChanged != null)) {
        this.DevModeChanged(sender, e);
      }
    }

    internal void RaiseOnDeviceRemovePending(object sender, DSysInfoEvents_DeviceRemovePendingEvent e) {
      if ((this.DeviceRemovePending != null)) {
        this.DeviceRemovePending(sender, e);
      }
    }

    internal void RaiseOnDeviceRemoveComplete(object sender, DSysInfoEvents_DeviceRemoveCompleteEvent e) {
      if ((this.DeviceRemoveComplete != null)) {
        this.DeviceRemoveComplete(sender, e);
      }
    }

    internal void RaiseOnDeviceQueryRemoveFailed(object sender, DSysInfoEvents_DeviceQueryRemoveFailedEvent e) {
      if ((this.DeviceQueryRemoveFailed != null)) {
        this.DeviceQueryRemoveFailed(sender, e);
      }
    }

    /// <summary>
    /// The only device event whose object carries a cancel flag. A handler's write to e.cancel is
    /// returned to the control through the ref parameter.
    /// </summary>
    internal void RaiseOnDeviceQueryRemove(object sender, DSysInfoEvents_DeviceQueryRemoveEvent e) {
      if ((this.DeviceQueryRemove != null)) {
        this.DeviceQueryRemove(sender, e);
      }
    }

    /// <summary>
    /// The event object carries the raw dataPointer int as received, without dereferencing it.
    /// </summary>
    internal void RaiseOnDeviceOtherEvent(object sender, DSysInfoEvents_DeviceOtherEventEvent e) {
      if ((this.DeviceOtherEvent != null)) {
        this.DeviceOtherEvent(sender, e);
      }
    }

    internal void RaiseOnDeviceArrival(object sender, DSysInfoEvents_DeviceArrivalEvent e) {
      if ((this.DeviceArrival != null)) {
        this.DeviceArrival(sender, e);
      }
    }

    internal void RaiseOnConfigChanged(object sender, DSysInfoEvents_ConfigChangedEvent e) {
      if ((this.ConfigChanged != null)) {
        this.ConfigChanged(sender, e);
      }
    }

    internal void RaiseOnConfigChangeCancelled(object sender, System.EventArgs e) {
      if ((this.ConfigChangeCancelled != null)) {
        this.ConfigChangeCancelled(sender, e);
      }
    }
  }

  /// <summary>
  /// These event-data classes hold public mutable fields that their constructors copy as given,
  /// with no validation, so a null deviceName or eventName from COM arrives as null.
  /// </summary>
  public class DSysInfoEvents_SettingChangedEvent {

    public short item;

    public DSysInfoEvents_SettingChangedEvent(short item) {
      this.item = item;
    }
  }

  /// <summary>
  /// The cancel field starts at the value the COM caller passed in. Handlers overwrite it to change
  /// the answer.
  /// </summary>
  public class DSysInfoEvents_QueryChangeConfigEvent {

    public bool cancel;

    public DSysInfoEvents_QueryChangeConfigEvent(bool cancel) {
      this.cancel = cancel;
    }
  }

  /// <summary>
  /// Same round-trip role as QueryChangeConfigEvent, here for the PowerQuerySuspend query.
  /// </summary>
  public class DSysInfoEvents_PowerQuerySuspendEvent {

    public bool cancel;

    public DSysInfoEvents_PowerQuerySuspendEvent(bool cancel) {
      this.cancel = cancel;
    }
  }

  /// <summary>
  /// DeviceRemovePending, DeviceRemoveComplete, DeviceQueryRemoveFailed and DeviceArrival use
  /// identical four-field shapes, each filled in the order the COM method lists them.
  /// </summary>
  public class DSysInfoEvents_DeviceRemovePendingEvent {

    public int deviceType;

    public int deviceID;

    public string deviceName;

    public int deviceData;

    public DSysInfoEvents_DeviceRemovePendingEvent(int deviceType, int deviceID, string deviceName, int deviceData) {
      this.deviceType = deviceType;
      this.deviceID = deviceID;
      this.deviceName = deviceName;
      this.deviceData = deviceData;
    }
  }

  public class DSysInfoEvents_DeviceRemoveCompleteEvent {

    public int deviceType;

    public int deviceID;

    public string deviceName;

    public int deviceData;

    public DSysInfoEvents_DeviceRemoveCompleteEvent(int deviceType, int deviceID, string deviceName, int deviceData) {
      this.deviceType = deviceType;
      this.deviceID = deviceID;
      this.deviceName = deviceName;
      this.deviceData = deviceData;
    }
  }

  public class DSysInfoEvents_DeviceQueryRemoveFailedEvent {

    public int deviceType;

    public int deviceID;

    public string deviceName;

    public int deviceData;

    public DSysInfoEvents_DeviceQueryRemoveFailedEvent(int deviceType, int deviceID, string deviceName, int deviceData) {
      this.deviceType = deviceType;
      this.deviceID = deviceID;
      this.deviceName = deviceName;
      this.deviceData = deviceData;
    }
  }

  /// <summary>
  /// Adds a cancel flag to the four device fields. Only this device event lets handlers answer back
  /// to the control.
  /// </summary>
  public class DSysInfoEvents_DeviceQueryRemoveEvent {

    public int deviceType;

    public int deviceID;

    public string deviceName;

    public int deviceData;

    public bool cancel;

    public DSysInfoEvents_DeviceQueryRemoveEvent(int deviceType, int deviceID, string deviceName, int deviceData, bool cancel) {
      this.deviceType = deviceType;
      this.deviceID = deviceID;
      this.deviceName = deviceName;
      this.deviceData = deviceData;
      this.cancel = cancel;
    }
  }

  /// <summary>
  /// dataPointer is kept as an int exactly as COM supplies it. Nothing in this assembly reads
  /// through it.
  /// </summary>
  public class DSysInfoEvents_DeviceOtherEventEvent {

    public int deviceType;

    public string eventName;

    public int dataPointer;

    public DSysInfoEvents_DeviceOtherEventEvent(int deviceType, string eventName, int dataPointer) {
      this.deviceType = deviceType;
      this.eventName = eventName;
      this.dataPointer = dataPointer;
    }
  }

  public class DSysInfoEvents_DeviceArrivalEvent {

    public int deviceType;

    public int deviceID;

    public string deviceName;

    public int deviceData;

    public DSysInfoEvents_DeviceArrivalEvent(int deviceType, int deviceID, string deviceName, int deviceData) {
      this.deviceType = deviceType;
      this.deviceID = deviceID;
      this.deviceName = deviceName;
      this.deviceData = deviceData;
    }
  }

  /// <summary>
  /// Holds both configuration numbers from one ConfigChanged call, in the order received.
  /// </summary>
  public class DSysInfoEvents_ConfigChangedEvent {

    public int oldConfigNum;

    public int newConfigNum;

    public DSysInfoEvents_ConfigChangedEvent(int oldConfigNum, int newConfigNum) {
      this.oldConfigNum = oldConfigNum;
      this.newConfigNum = newConfigNum;
    }
  }

  /// <summary>
  /// Implements the control's DSysInfoEvents source interface so the connection point can call it.
  /// Each method wraps its arguments in a new object, or a new EventArgs when there are none, and
  /// hands it to the parent's RaiseOn method with the parent as sender.
  /// </summary>
  public class AxSysInfoEventMulticaster : SysInfoLib.DSysInfoEvents {

    /// <summary>
    /// The AxSysInfo whose events this sink raises. It is set once in the constructor and never
    /// reassigned.
    /// </summary>
    private AxSysInfo parent;

    public AxSysInfoEventMulticaster(AxSysInfo parent) {
      this.parent = parent;
    }

    public virtual void TimeChanged() {
      System.EventArgs e = new System.EventArgs();
      this.parent.RaiseOnTimeChanged(this.parent, e);
    }

    public virtual void SysColorsChanged() {
      System.EventArgs e = new System.EventArgs();
      this.parent.RaiseOnSysColorsChanged(this.parent, e);
    }

    public virtual void SettingChanged(short item) {
      DSysInfoEvents_SettingChangedEvent e = new DSysInfoEvents_SettingChangedEvent(item);
      this.parent.RaiseOnSettingChanged(this.parent, e);
    }

    /// <summary>
    /// The cancel value is round-tripped through the event object. For example, if COM passes false
    /// and a handler sets e.cancel to true, cancel becomes true when this returns, which the
    /// control sees. With no handlers, the incoming value is returned unchanged.
    /// </summary>
    public virtual void QueryChangeConfig(ref bool cancel) {
      DSysInfoEvents_QueryChangeConfigEvent e = new DSysInfoEvents_QueryChangeConfigEvent(cancel);
      this.parent.RaiseOnQueryChangeConfig(this.parent, e);
      cancel = e.cancel;
    }

    public virtual void PowerSuspend() {
      System.EventArgs e = new System.EventArgs();
      this.parent.RaiseOnPowerSuspend(this.parent, e);
    }

    public virtual void PowerStatusChanged() {
      System.EventArgs e = new System.EventArgs();
      this.parent.RaiseOnPowerStatusChanged(this.parent, e);
    }

    public virtual void PowerResume() {
      System.EventArgs e = new System.EventArgs();
      this.parent.RaiseOnPowerResume(this.parent, e);
    }

    /// <summary>
    /// Same round trip as QueryChangeConfig. A handler that sets e.cancel to true returns true to
    /// the COM caller, and with no subscribers the original value is passed back.
    /// </summary>
    public virtual void PowerQuerySuspend(ref bool cancel) {
      DSysInfoEvents_PowerQuerySuspendEvent e = new DSysInfoEvents_PowerQuerySuspendEvent(cancel);
      this.parent.RaiseOnPowerQuerySuspend(this.parent, e);
      cancel = e.cancel;
    }

    public virtual void DisplayChanged() {
      System.EventArgs e = new System.EventArgs();
      this.parent.RaiseOnDisplayChanged(this.parent, e);
    }

    public virtual void DevModeChanged() {
      System.EventArgs e = new System.EventArgs();
      this.parent.RaiseOnDevModeChanged(this.parent, e);
    }

    /// <summary>
    /// No value flows back here. Changes a handler makes to the event object's fields are not
    /// returned to COM.
    /// </summary>
    public virtual void DeviceRemovePending(int deviceType, int deviceID, string deviceName, int deviceData) {
      DSysInfoEvents_DeviceRemovePendingEvent e = new DSysInfoEvents_DeviceRemovePendingEvent(deviceType, deviceID, deviceName, deviceData);
      this.parent.RaiseOnDeviceRemovePending(this.parent, e);
    }

    public virtual void DeviceRemoveComplete(int deviceType, int deviceID, string deviceName, int deviceData) {
      DSysInfoEvents_DeviceRemoveCompleteEvent e = new DSysInfoEvents_DeviceRemoveCompleteEvent(deviceType, deviceID, deviceName, deviceData);
      this.parent.RaiseOnDeviceRemoveComplete(this.parent, e);
    }

    public virtual void DeviceQueryRemoveFailed(int deviceType, int deviceID, string deviceName, int deviceData) {
      DSysInfoEvents_DeviceQueryRemoveFailedEvent e = new DSysInfoEvents_DeviceQueryRemoveFailedEvent(deviceType, deviceID, deviceName, deviceData);
      this.parent.RaiseOnDeviceQueryRemoveFailed(this.parent, e);
    }

    /// <summary>
    /// Only the cancel field is copied back after the handlers run. Edits to deviceType, deviceID,
    /// deviceName or deviceData in a handler are discarded.
    /// </summary>
    public virtual void DeviceQueryRemove(int deviceType, int deviceID, string deviceName, int deviceData, ref bool cancel) {
      DSysInfoEvents_DeviceQueryRemoveEvent e = new DSysInfoEvents_DeviceQueryRemoveEvent(deviceType, deviceID, deviceName, deviceData, cancel);
      this.parent.RaiseOnDeviceQueryRemove(this.parent, e);
      cancel = e.cancel;
    }

    public virtual void DeviceOtherEvent(int deviceType, string eventName, int dataPointer) {
      DSysInfoEvents_DeviceOtherEventEvent e = new DSysInfoEvents_DeviceOtherEventEvent(deviceType, eventName, dataPointer);
      this.parent.RaiseOnDeviceOtherEvent(this.parent, e);
    }

    public virtual void DeviceArrival(int deviceType, int deviceID, string deviceName, int deviceData) {
      DSysInfoEvents_DeviceArrivalEvent e = new DSysInfoEvents_DeviceArrivalEvent(deviceType, deviceID, deviceName, deviceData);
      this.parent.RaiseOnDeviceArrival(this.parent, e);
    }

    /// <summary>
    /// Both numbers are forwarded as received, with no check that they differ.
    /// </summary>
    public virtual void ConfigChanged(int oldConfigNum, int newConfigNum) {
      DSysInfoEvents_ConfigChangedEvent e = new DSysInfoEvents_ConfigChangedEvent(oldConfigNum, newConfigNum);
      this.parent.RaiseOnConfigChanged(this.parent, e);
    }

    public virtual void ConfigChangeCancelled() {
      System.EventArgs e = new System.EventArgs();
      this.parent.RaiseOnConfigChangeCancelled(this.parent, e);
    }
  }

  /// <summary>
  /// These delegate types give each data-carrying event a typed argument, and the sender parameter
  /// always holds the AxSysInfo control.
  /// </summary>
  public delegate void DSysInfoEvents_ConfigChangedEventHandler(object sender, DSysInfoEvents_ConfigChangedEvent e);

  public delegate void DSysInfoEvents_DeviceArrivalEventHandler(object sender, DSysInfoEvents_DeviceArrivalEvent e);

  public delegate void DSysInfoEvents_DeviceOtherEventEventHandler(object sender, DSysInfoEvents_DeviceOtherEventEvent e);

  public delegate void DSysInfoEvents_DeviceQueryRemoveEventHandler(object sender, DSysInfoEvents_DeviceQueryRemoveEvent e);

  public delegate void DSysInfoEvents_DeviceQueryRemoveFailedEventHandler(object sender, DSysInfoEvents_DeviceQueryRemoveFailedEvent e);

  public delegate void DSysInfoEvents_DeviceRemoveCompleteEventHandler(object sender, DSysInfoEvents_DeviceRemoveCompleteEvent e);

  public delegate void DSysInfoEvents_DeviceRemovePendingEventHandler(object sender, DSysInfoEvents_DeviceRemovePendingEvent e);

  public delegate void DSysInfoEvents_PowerQuerySuspendEventHandler(object sender, DSysInfoEvents_PowerQuerySuspendEvent e);

  public delegate void DSysInfoEvents_QueryChangeConfigEventHandler(object sender, DSysInfoEvents_QueryChangeConfigEvent e);

  public delegate void DSysInfoEvents_SettingChangedEventHandler(object sender, DSysInfoEvents_SettingChangedEvent e);
}
