// Declaration-only stand-in for Crystal's COM type library
// CrystalReportsReportDefModelLib, which the COM runtime would back. It declares only the types
// the Crystal interop projects name, with only the members they use: they pass these types through
// as parameters, results and base interfaces, so the interfaces declare no members and the enums
// no values. The GUIDs are local to this stand-in.
namespace CrystalReportsReportDefModelLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// As with every ComImport interface, casting a COM object to this one queries for the GUID
    /// shown here. An object that does not answer to that GUID makes the cast throw
    /// InvalidCastException.
    /// </summary>
    [ComImport]
    [Guid("F498DC75-2705-4E8C-B0EF-C3507363EFCE")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ChartObject
    {
    }

    [ComImport]
    [Guid("EC98A31B-C0F3-41D1-92C9-6E80C20E6DE6")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ConditionFormula
    {
    }

    /// <summary>
    /// These enums have no named members, unlike the library's enums. Any int cast to one of them
    /// is kept as it is, and ToString on that value prints the number rather than a member name.
    /// Enum.IsDefined returns false for every value here, including 0.
    /// </summary>
    public enum CrPageMarginConditionFormulaTypeEnum
    {
    }

    public enum CrPaperOrientationEnum
    {
    }

    public enum CrReportExportFormatEnum
    {
    }

    public enum CrReportObjectKindEnum
    {
    }

    public enum CrReportStyleEnum
    {
    }

    [ComImport]
    [Guid("F017C809-0DC9-4D34-95F6-467148C4C218")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface DrillDownRequestContext
    {
    }

    [ComImport]
    [Guid("0AC9C715-1D45-451D-B58B-1141CC8774C6")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface DrillReportPartRequestContext
    {
    }

    [ComImport]
    [Guid("657F532F-AA7B-4C88-A6E6-475F892B12CE")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ExportOptions
    {
    }

    [ComImport]
    [Guid("74AC6D40-7815-4101-8596-FD739108E353")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface FindGroupRequestContext
    {
    }

    [ComImport]
    [Guid("5739C2D9-1970-49D5-B7AB-6CD1DE81552F")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface FindTextRequestContext
    {
    }

    [ComImport]
    [Guid("5F678D6F-AB75-401B-AF14-5C6C42D61B1F")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface GetExportInfoRequestContext
    {
    }

    [ComImport]
    [Guid("7AAD2366-9753-42B6-AD13-6A067655755B")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRArea
    {
    }

    [ComImport]
    [Guid("4553B662-537F-4EAC-9DA3-D01253B33AF1")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRReportObject
    {
    }

    [ComImport]
    [Guid("F64B0587-C53D-46E8-AAE7-95F959781843")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface PageRequestContext
    {
    }

    [ComImport]
    [Guid("7765E916-ED71-4B1B-970C-734578934AD5")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface PictureObject
    {
    }

    [ComImport]
    [Guid("3EF7DD43-054C-4050-BD99-3E4534CF7D2E")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface PrintOptions
    {
    }

    [ComImport]
    [Guid("1EAF11D7-AF8B-49B4-A6D7-64CF5C9C3EB0")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface PromptingRequestInfo
    {
    }

    [ComImport]
    [Guid("AA8B05BD-0898-4D5A-8124-7F9801334AB8")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ReportObjects
    {
    }

    [ComImport]
    [Guid("EA88842B-B699-47CF-B157-19AAAB94D33A")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ReportOptions
    {
    }

    [ComImport]
    [Guid("B6E72BFA-4A73-4E1D-9564-C9D02C702122")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ReportPartIDs
    {
    }

    [ComImport]
    [Guid("632F40AB-8EB2-498F-A5BB-4C21DA669A1B")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ReportPartNavigationRequestContext
    {
    }

    [ComImport]
    [Guid("9D7BC0F5-A8F4-461C-9F3B-7F1818A94A6D")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ReportPartNavigationResult
    {
    }

    [ComImport]
    [Guid("709F8D3A-01A0-435B-8818-99DA953610F3")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ReportPartRequestContext
    {
    }

    [ComImport]
    [Guid("FFFCF0DF-E524-4354-ABF5-38DA7F19C732")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ReportStateInfo
    {
    }

    [ComImport]
    [Guid("9070C59F-4153-4C60-B7A2-E872888CACBE")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface RequestContext
    {
    }

    [ComImport]
    [Guid("1688652A-8F98-4558-BAC4-5941D7EC44FD")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Section
    {
    }

    [ComImport]
    [Guid("5BB20FE3-4A34-408F-8644-5EAC8196BED6")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface TotallerNodeID
    {
    }

    [ComImport]
    [Guid("598E4CC0-DDB7-4B8E-9981-7D69EC7DD1FB")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface TotallerRequestContext
    {
    }

    [ComImport]
    [Guid("5BCE2D6E-9C0A-4557-8644-B5320C406B60")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface XMLExportFormats
    {
    }
}
