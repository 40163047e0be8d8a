namespace CrystalReportViewerExportLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Outgoing event interface of the report viewer's export, called by the COM event source
    /// through the connection point that ICrystalReportExportEvents_EventProvider.Init looks up with
    /// this interface's IID. The event names are the ones the provider subscribes; the export
    /// source passes no arguments that this library knows of.
    /// </summary>
    [ComImport]
    [Guid("4D773761-0AD4-11D2-BF01-00A0C95A6A5C")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface ICrystalReportExportEvents
    {
        void ExportCancelled();

        void ExportFailed();

        void ExportComplete();
    }

    /// <summary>
    /// Managed view of ICrystalReportExportEvents: one add/remove pair per event, implemented by
    /// ICrystalReportExportEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(ICrystalReportExportEvents), typeof(ICrystalReportExportEvents_EventProvider))]
    public interface ICrystalReportExportEvents_Event
    {
        void add_ExportCancelled(ICrystalReportExportEvents_ExportCancelledEventHandler value);

        void remove_ExportCancelled(ICrystalReportExportEvents_ExportCancelledEventHandler value);

        void add_ExportFailed(ICrystalReportExportEvents_ExportFailedEventHandler value);

        void remove_ExportFailed(ICrystalReportExportEvents_ExportFailedEventHandler value);

        void add_ExportComplete(ICrystalReportExportEvents_ExportCompleteEventHandler value);

        void remove_ExportComplete(ICrystalReportExportEvents_ExportCompleteEventHandler value);
    }
}
