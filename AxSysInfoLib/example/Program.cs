// Example: AxSysInfoEventMulticaster turns the control's event calls into AxSysInfo's .NET events.
// No ActiveX control can be hosted here, so the example calls the multicaster as the control would.
using System;
using AxSysInfoLib;

internal static class Program
{
    private static void Main()
    {
        AxSysInfo sysInfo = new AxSysInfo();
        sysInfo.DeviceArrival += (sender, e) => Console.WriteLine("DeviceArrival: " + e.deviceName);
        sysInfo.PowerQuerySuspend += (sender, e) => e.cancel = true;
        AxSysInfoEventMulticaster control = new AxSysInfoEventMulticaster(sysInfo);

        control.DeviceArrival(2, 7, "USB stick", 0);
        bool cancel = false;
        control.PowerQuerySuspend(ref cancel);
        Console.WriteLine("PowerQuerySuspend cancelled: " + cancel);
        try
        {
            Console.WriteLine(sysInfo.ACStatus);
        }
        catch (Exception ex)
        {
            Console.WriteLine("ACStatus without the control: " + ex.GetType().Name);
        }
    }
}
