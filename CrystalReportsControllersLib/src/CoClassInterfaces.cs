namespace CrystalReportsControllersLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsCommonObjectModelLib;
    using CrystalReportsCubeDefModelLib;
    using CrystalReportsDataDefModelLib;
    using CrystalReportsReportDefModelLib;

    /// <summary>
    /// Coclass interface of ConnectionDirManagerClass: its default interface ISCRConnectionDirManager
    /// and its events _ISCRConnectionDirManagerEvents.
    /// </summary>
    [ComImport]
    [Guid("40D8BB3E-3056-491E-9220-A7419AE03434")]
    [CoClass(typeof(ConnectionDirManagerClass))]
    public interface ConnectionDirManager : ISCRConnectionDirManager, _ISCRConnectionDirManagerEvents_Event
    {
    }

    /// <summary>
    /// Coclass interface of CubeDefControllerClass: its default interface ISCRCubeDefController
    /// and its events _ISCRCubeDefControllerEvents.
    /// </summary>
    [ComImport]
    [Guid("A311A7A5-798B-447D-A604-C31870B801D1")]
    [CoClass(typeof(CubeDefControllerClass))]
    public interface CubeDefController : ISCRCubeDefController, _ISCRCubeDefControllerEvents_Event
    {
    }

    /// <summary>
    /// Coclass interface of CustomFunctionControllerClass: its default interface ISCRCustomFunctionController
    /// and its events _ISCRCustomFunctionControllerEvents.
    /// </summary>
    [ComImport]
    [Guid("78B3C646-D6EC-42FE-91BA-45EDC70E3FB1")]
    [CoClass(typeof(CustomFunctionControllerClass))]
    public interface CustomFunctionController : ISCRCustomFunctionController, _ISCRCustomFunctionControllerEvents_Event
    {
    }

    /// <summary>
    /// Coclass interface of DatabaseControllerClass: its default interface ISCRDatabaseController
    /// and its events _ISCRDatabaseControllerEvents.
    /// </summary>
    [ComImport]
    [Guid("C35116BF-372D-4F0C-A5FC-B6FDE03F21CA")]
    [CoClass(typeof(DatabaseControllerClass))]
    public interface DatabaseController : ISCRDatabaseController, _ISCRDatabaseControllerEvents_Event
    {
    }

    /// <summary>
    /// Coclass interface of DataDefControllerClass: its default interface ISCRDataDefController
    /// and its events _ISCRDataDefControllerEvents.
    /// </summary>
    [ComImport]
    [Guid("0F0977AD-59A3-4F22-9C38-64A9C5231B51")]
    [CoClass(typeof(DataDefControllerClass))]
    public interface DataDefController : ISCRDataDefController, _ISCRDataDefControllerEvents_Event
    {
    }

    /// <summary>
    /// Coclass interface of FilterControllerClass: its default interface ISCRFilterController.
    /// </summary>
    [ComImport]
    [Guid("6A98135A-0DEE-4D67-92A4-175BBCB21119")]
    [CoClass(typeof(FilterControllerClass))]
    public interface FilterController : ISCRFilterController
    {
    }

    /// <summary>
    /// Coclass interface of ParameterFieldControllerClass: its default interface
    /// ISCRParameterFieldController.
    /// </summary>
    [ComImport]
    [Guid("69583AF8-87FD-4096-A738-8216B8E87217")]
    [CoClass(typeof(ParameterFieldControllerClass))]
    public interface ParameterFieldController : ISCRParameterFieldController
    {
    }

    /// <summary>
    /// Coclass interface of PrintOutputControllerClass: its default interface ISCRPrintOutputController
    /// and its events _ISCRPrintOutputControllerEvents.
    /// </summary>
    [ComImport]
    [Guid("8071DFC4-4245-488E-8DF9-B421A1446329")]
    [CoClass(typeof(PrintOutputControllerClass))]
    public interface PrintOutputController : ISCRPrintOutputController, _ISCRPrintOutputControllerEvents_Event
    {
    }

    /// <summary>
    /// Coclass interface of PrintReportOptionsClass: its default interface ISCRPrintReportOptions.
    /// </summary>
    [ComImport]
    [Guid("2884BD24-CED2-47DC-8A86-ECBAD423D3D3")]
    [CoClass(typeof(PrintReportOptionsClass))]
    public interface PrintReportOptions : ISCRPrintReportOptions
    {
    }

    /// <summary>
    /// Coclass interface of ReportAreaControllerClass: its default interface ISCRReportAreaController.
    /// </summary>
    [ComImport]
    [Guid("DFFC01F4-5D19-4F6B-AE36-8EDA15C09F49")]
    [CoClass(typeof(ReportAreaControllerClass))]
    public interface ReportAreaController : ISCRReportAreaController
    {
    }

    /// <summary>
    /// Coclass interface of ReportDefController2Class: its default interface ISCRReportDefController2
    /// and its events _ISCRReportDefController2Events.
    /// </summary>
    [ComImport]
    [Guid("DFBAB58A-47BE-4FEE-AF51-44A8C8E95610")]
    [CoClass(typeof(ReportDefController2Class))]
    public interface ReportDefController2 : ISCRReportDefController2, _ISCRReportDefController2Events_Event
    {
    }

    /// <summary>
    /// Coclass interface of ReportDefControllerClass: its default interface ISCRReportDefController
    /// and its events _ISCRReportDefControllerEvents.
    /// </summary>
    [ComImport]
    [Guid("03931977-61D1-4F29-A68B-B437B4B83D89")]
    [CoClass(typeof(ReportDefControllerClass))]
    public interface ReportDefController : ISCRReportDefController, _ISCRReportDefControllerEvents_Event
    {
    }

    /// <summary>
    /// Coclass interface of ReportDefControllerDummyClass: its default interface ISCRReportDefController
    /// and its events _ISCRReportDefControllerEvents.
    /// </summary>
    [ComImport]
    [Guid("03931977-61D1-4F29-A68B-B437B4B83D89")]
    [CoClass(typeof(ReportDefControllerDummyClass))]
    public interface ReportDefControllerDummy : ISCRReportDefController, _ISCRReportDefControllerEvents_Event
    {
    }

    /// <summary>
    /// Coclass interface of ReportObjectControllerClass: its default interface ISCRReportObjectController.
    /// </summary>
    [ComImport]
    [Guid("DBBF82D4-5E4F-4D16-8F04-2E3FA94991A2")]
    [CoClass(typeof(ReportObjectControllerClass))]
    public interface ReportObjectController : ISCRReportObjectController
    {
    }

    /// <summary>
    /// Coclass interface of ReportSectionControllerClass: its default interface ISCRReportSectionController.
    /// </summary>
    [ComImport]
    [Guid("1A20D6ED-DB48-45D7-A59F-E8B98B644EE0")]
    [CoClass(typeof(ReportSectionControllerClass))]
    public interface ReportSectionController : ISCRReportSectionController
    {
    }

    /// <summary>
    /// Coclass interface of SearchResultValueGridClass: its default interface ISCRSearchResultValueGrid.
    /// </summary>
    [ComImport]
    [Guid("9ECFDA10-2CED-11D4-9E06-00902741EE80")]
    [CoClass(typeof(SearchResultValueGridClass))]
    public interface SearchResultValueGrid : ISCRSearchResultValueGrid
    {
    }

    /// <summary>
    /// Coclass interface of SortControllerClass: its default interface ISCRSortController.
    /// </summary>
    [ComImport]
    [Guid("607DC483-DB93-40CF-9678-AD5861387465")]
    [CoClass(typeof(SortControllerClass))]
    public interface SortController : ISCRSortController
    {
    }

    /// <summary>
    /// Coclass interface of SubreportClientDocumentClass: its default interface ISCRSubreportClientDocument.
    /// </summary>
    [ComImport]
    [Guid("53AB8A82-8CB8-4E6E-A57B-F25C270E535A")]
    [CoClass(typeof(SubreportClientDocumentClass))]
    public interface SubreportClientDocument : ISCRSubreportClientDocument
    {
    }

    /// <summary>
    /// Coclass interface of SummaryFieldControllerClass: its default interface ISCRSummaryFieldController.
    /// </summary>
    [ComImport]
    [Guid("E0BE97E3-1117-4067-93EE-FBFC94510C20")]
    [CoClass(typeof(SummaryFieldControllerClass))]
    public interface SummaryFieldController : ISCRSummaryFieldController
    {
    }
}
