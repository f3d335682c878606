// Example: the event provider advises a DSysInfoEvents_SinkHelper for each handler on the SysInfo
// control (here its stand-in from stubs/), and the control's calls reach the handlers.
using System;
using SysInfoLib;
using SysInfoStandin;

internal static class Program
{
    private static void Main()
    {
        SysInfoControl control = new SysInfoControl();
        DSysInfoEvents_EventProvider events = new DSysInfoEvents_EventProvider(control);

        DSysInfoEvents_DeviceArrivalEventHandler arrival = (type, id, name, data) => Console.WriteLine("DeviceArrival: " + name);
        DSysInfoEvents_QueryChangeConfigEventHandler query = (ref bool cancel) => cancel = true;
        events.DeviceArrival += arrival;
        events.QueryChangeConfig += query;
        Console.WriteLine("sinks advised: " + control.SinkCount);

        control.Raise(sink => sink.DeviceArrival(2, 7, "USB stick", 0));
        bool cancelled = false;
        control.Raise(sink => sink.QueryChangeConfig(ref cancelled));
        Console.WriteLine("QueryChangeConfig cancelled: " + cancelled);

        events.DeviceArrival -= arrival;
        events.QueryChangeConfig -= query;
        Console.WriteLine("sinks advised after removing the handlers: " + control.SinkCount);
    }
}
