namespace CrystalReportsControllersLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// What ISCRReportSource.NewReportSource returns: a report source object, reached through its
    /// default interface ISCRReportSource (whose IID it shares). Its coclass is not part of this
    /// library.
    /// </summary>
    [ComImport]
    [Guid("98CDE168-C1BF-4179-BE4C-F2CFA7CB8398")]
    public interface ReportSource : ISCRReportSource
    {
    }

    /// <summary>
    /// What ISCRReportSource.GetReportInfo returns. This library only passes it on, so no members
    /// are declared.
    /// </summary>
    [ComImport]
    [Guid("4E7649CB-FC21-4761-8231-835AA5B80B65")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ReportInfo
    {
    }

    /// <summary>
    /// The search result _ISCRRowsetControllerEvents.OnSearchResultChanged hands to its handlers.
    /// This library only passes it on, so no members are declared.
    /// </summary>
    [ComImport]
    [Guid("3CD2361B-77EE-4745-95AE-08AF84905150")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface RowsetSearchResult
    {
    }
}
