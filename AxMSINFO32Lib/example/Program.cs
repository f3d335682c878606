// Example: AxMSInfo before a System Information control is attached (none can be here): BackColor,
// ForeColor and Font keep their base values, and the members that need the control throw.
using System;
using System.Drawing;
using AxMSINFO32Lib;

internal static class Program
{
    private static void Main()
    {
        AxMSInfo info = new AxMSInfo();
        info.BackColor = Color.Navy;
        info.ForeColor = Color.White;
        Console.WriteLine("BackColor: " + info.BackColor.Name + ", ForeColor: " + info.ForeColor.Name + ", Font: " + info.Font.Name);
        try
        {
            info.SaveFile("report.nfo", "", "");
        }
        catch (Exception ex)
        {
            Console.WriteLine("SaveFile without the control: " + ex.GetType().Name);
        }
    }
}
