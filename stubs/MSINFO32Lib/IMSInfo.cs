// Stand-in for the type library of Windows' System Information control (MSINFO32Lib), which can't
// be had here: only the members AxMSInfo calls. No control implements it on this machine, so
// AxMSInfo stays without one.
namespace MSINFO32Lib
{
    /// <summary>A COM stream the control reads its history from.</summary>
    public interface IStream
    {
    }

    /// <summary>The System Information control's properties and methods.</summary>
    public interface IMSInfo
    {
        bool AutoSize { get; set; }
        uint BackColor { get; set; }
        int BackStyle { get; set; }
        uint BorderColor { get; set; }
        int BorderStyle { get; set; }
        int BorderWidth { get; set; }
        stdole.IFontDisp Font { get; set; }
        uint ForeColor { get; set; }
        int Window { get; }
        bool BorderVisible { get; set; }
        short Appearance { get; set; }
        object DCO_IUnknown { get; set; }
        void UpdateDCOProgress(object varPctDone);
        void SaveFile(string filename, string computer, string category);
        void SetHistoryStream(IStream pStream);
    }
}
