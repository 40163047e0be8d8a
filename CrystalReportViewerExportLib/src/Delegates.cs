namespace CrystalReportViewerExportLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Handlers for the ICrystalReportExportEvents methods; each has the signature of the interface
    /// method it receives.
    /// </summary>
    [ComVisible(false)]
    public delegate void ICrystalReportExportEvents_ExportCancelledEventHandler();

    [ComVisible(false)]
    public delegate void ICrystalReportExportEvents_ExportFailedEventHandler();

    [ComVisible(false)]
    public delegate void ICrystalReportExportEvents_ExportCompleteEventHandler();
}
