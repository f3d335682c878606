/*
 * Exercises the interop wrappers without a real ActiveX control. SysInfoControl serves as the
 * connection point for the event provider. The AxSysInfo tests call AxSysInfoEventMulticaster
 * directly, as the control would. The remaining tests use the wrappers with no control attached,
 * where only some members work.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using AxMSINFO32Lib;
using AxSysInfoLib;
using SysInfoLib;
using SysInfoStandin;
using Xunit;

public class SysInfoEventProviderTests
{
    [Fact]
    public void EachHandlerGetsItsOwnAdvisedSinkUntilItIsRemoved()
    {
        SysInfoControl control = new SysInfoControl();
        DSysInfoEvents_EventProvider events = new DSysInfoEvents_EventProvider(control);
        List<string> arrived = new List<string>();
        int timeChanges = 0;
        SysInfoLib.DSysInfoEvents_DeviceArrivalEventHandler arrival = (type, id, name, data) => arrived.Add(type + " " + id + " " + name + " " + data);
        SysInfoLib.DSysInfoEvents_TimeChangedEventHandler timeChanged = () => timeChanges++;
        events.DeviceArrival += arrival;
        events.TimeChanged += timeChanged;
        // There is one sink per handler, not one per provider, so two handlers give a count of 2.
        Assert.Equal(2, control.SinkCount);

        control.Raise(sink => sink.DeviceArrival(2, 7, "USB stick", 9));
        control.Raise(sink => sink.TimeChanged());
        // Both raises reach both sinks; the TimeChanged sink has no DeviceArrival delegate and
        // ignores the first, so only one string, built from the four arguments in order, is
        // recorded.
        Assert.Equal(new[] { "2 7 USB stick 9" }, arrived);
        Assert.Equal(1, timeChanges);

        events.DeviceArrival -= arrival;
        Assert.Equal(1, control.SinkCount);
        // Only the TimeChanged sink is left, so this arrival is dropped; arrived keeps its single
        // entry and timeChanges reaches 2.
        control.Raise(sink => sink.DeviceArrival(2, 8, "disk", 0));
        control.Raise(sink => sink.TimeChanged());
        Assert.Single(arrived);
        Assert.Equal(2, timeChanges);
    }

    [Fact]
    public void AHandlersCancelGoesBackToTheControl()
    {
        SysInfoControl control = new SysInfoControl();
        DSysInfoEvents_EventProvider events = new DSysInfoEvents_EventProvider(control);
        events.DeviceQueryRemove += (int type, int id, string name, int data, ref bool cancel) => cancel = name == "system disk";
        bool keep = false;
        control.Raise(sink => sink.DeviceQueryRemove(2, 1, "system disk", 0, ref keep));
        // Starting at true shows that the handler overwrites cancel rather than only setting it:
        // for any name other than system disk it writes false.
        bool allow = true;
        control.Raise(sink => sink.DeviceQueryRemove(2, 2, "USB stick", 0, ref allow));
        Assert.True(keep);
        Assert.False(allow);
    }
}

public class AxSysInfoTests
{
    [Fact]
    public void TheMulticasterRaisesTheEventsWithTheControlAsSender()
    {
        AxSysInfo sysInfo = new AxSysInfo();
        AxSysInfoEventMulticaster control = new AxSysInfoEventMulticaster(sysInfo);
        object sender = null;
        AxSysInfoLib.DSysInfoEvents_ConfigChangedEvent changed = null;
        short setting = 0;
        sysInfo.ConfigChanged += (s, e) => { sender = s; changed = e; };
        sysInfo.SettingChanged += (s, e) => setting = e.item;
        control.ConfigChanged(3, 4);
        control.SettingChanged(42);
        // No TimeChanged handler is subscribed, and the test passes only if this call does not
        // throw.
        control.TimeChanged();
        Assert.Same(sysInfo, sender);
        Assert.Equal(3, changed.oldConfigNum);
        Assert.Equal(4, changed.newConfigNum);
        Assert.Equal(42, setting);
    }

    [Fact]
    public void TheHandlersCancelIsCopiedBackForTheThreeQueries()
    {
        AxSysInfo sysInfo = new AxSysInfo();
        AxSysInfoEventMulticaster control = new AxSysInfoEventMulticaster(sysInfo);
        sysInfo.QueryChangeConfig += (s, e) => e.cancel = true;
        // This handler negates the incoming value, so suspend going in as true and coming out
        // false shows that e.cancel starts with the caller's value.
        sysInfo.PowerQuerySuspend += (s, e) => e.cancel = !e.cancel;
        sysInfo.DeviceQueryRemove += (s, e) => e.cancel = e.deviceName == "system disk";
        bool config = false, suspend = true, remove = false;
        control.QueryChangeConfig(ref config);
        control.PowerQuerySuspend(ref suspend);
        control.DeviceQueryRemove(2, 1, "system disk", 0, ref remove);
        Assert.True(config);
        Assert.False(suspend);
        Assert.True(remove);
    }

    [Fact]
    public void WithoutTheControlItsMembersThrow()
    {
        AxSysInfo sysInfo = new AxSysInfo();
        // A new AxSysInfo has no control, so reading a property and calling a method both throw
        // this exception.
        Assert.Throws<AxHost.InvalidActiveXStateException>(() => sysInfo.OSVersion);
        Assert.Throws<AxHost.InvalidActiveXStateException>(() => sysInfo.AboutBox());
    }
}

public class AxMSInfoTests
{
    [Fact]
    public void WithoutTheControlColorsAndFontFallBackAndTheOtherMembersThrow()
    {
        AxMSInfo info = new AxMSInfo();
        Font font = new Font(FontFamily.GenericSerif, 12);
        info.BackColor = Color.Navy;
        info.ForeColor = Color.White;
        info.Font = font;
        // With no control, the colors and font round-trip through the wrapper, the font as the
        // same instance, while AutoSize, BorderWidth and SaveFile throw.
        Assert.Equal(Color.Navy, info.BackColor);
        Assert.Equal(Color.White, info.ForeColor);
        Assert.Same(font, info.Font);
        Assert.Throws<AxHost.InvalidActiveXStateException>(() => info.AutoSize);
        Assert.Throws<AxHost.InvalidActiveXStateException>(() => info.BorderWidth = 2);
        Assert.Throws<AxHost.InvalidActiveXStateException>(() => info.SaveFile("report.nfo", "", ""));
    }
}
