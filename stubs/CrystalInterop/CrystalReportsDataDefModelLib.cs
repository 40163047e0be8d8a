// Declaration-only stand-in for Crystal's COM type library
// CrystalReportsDataDefModelLib, which the COM runtime would back. It declares only the types
// the Crystal interop projects name, with only the members they use: they pass these types through
// as parameters, results and base interfaces, so the interfaces declare no members and the enums
// no values. The GUIDs are local to this stand-in.
namespace CrystalReportsDataDefModelLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// Marking an interface with ComImport makes a cast of a COM object to it query for the GUID
    /// given here. The cast succeeds only if the object answers to that exact GUID. An object whose
    /// interface carries a different GUID makes the cast throw InvalidCastException.
    /// </summary>
    [ComImport]
    [Guid("4EFC871D-B233-49E1-9FB2-184DE65CC4B2")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Alerts
    {
    }

    [ComImport]
    [Guid("C0DBE8DA-E67E-4EF6-8EF7-76E03292CC83")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ConnectionDirectory
    {
    }

    [ComImport]
    [Guid("3C5D5E91-6BEB-41A9-A5F3-01056395861D")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ConnectionDirectoryItem
    {
    }

    [ComImport]
    [Guid("03D22A96-19B0-469D-917C-F45941CE89B3")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ConnectionInfo
    {
    }

    [ComImport]
    [Guid("09959587-AA00-40D2-804C-9265ADFB3D3C")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ConnectionInfos
    {
    }

    /// <summary>
    /// These enums declare no members, unlike the library's enums, which name their values. A
    /// variable of one of them still holds any int, and its default is 0. Casting a number to one
    /// of them compiles and keeps that number. Because no member carries a name, ToString on such a
    /// value gives the digits, where the library would give the member name.
    /// </summary>
    public enum CrFieldValueTypeEnum
    {
    }

    public enum CrSortDirectionEnum
    {
    }

    public enum CrSummaryOperationEnum
    {
    }

    [ComImport]
    [Guid("97806D90-1C1D-4120-A3B9-31C898230C3C")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface CustomFunction
    {
    }

    [ComImport]
    [Guid("61DD1610-E810-45C5-9840-5D6CC9423A21")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface CustomFunctions
    {
    }

    [ComImport]
    [Guid("8D23BB98-1E4E-48A3-BA6D-42D0D329CD9B")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface DBField
    {
    }

    [ComImport]
    [Guid("6C63F115-25C0-4E91-9826-58FC27D31D97")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface DataDefinition
    {
    }

    [ComImport]
    [Guid("711A5867-EA5C-44AC-AD19-E147222DFAB7")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface DataSet
    {
    }

    [ComImport]
    [Guid("53C86182-92E4-40E4-9D43-981BE63ECA2A")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Database
    {
    }

    [ComImport]
    [Guid("20EAB562-6FE9-4C1D-ABB6-DB07D4B813BB")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface DirectoryItems
    {
    }

    [ComImport]
    [Guid("D0554B69-E486-4151-97FD-5618F4CF7083")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Fields
    {
    }

    [ComImport]
    [Guid("28B540A9-45FA-424C-BE80-17C5D4107447")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Filter
    {
    }

    [ComImport]
    [Guid("2876E28B-D07D-4DC0-9C6F-82649D17B991")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRCursor
    {
    }

    [ComImport]
    [Guid("A7EE6EED-DD19-46D4-9213-B74D80998D46")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRDirectoryItem
    {
    }

    [ComImport]
    [Guid("D69E67B8-EBC1-447A-9356-B0B8689889F3")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRFetchingDirectoryItemSink
    {
    }

    [ComImport]
    [Guid("CE561C25-D14E-45B8-BF7E-AFC20AD294B3")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRFetchingItemPropertiesSink
    {
    }

    [ComImport]
    [Guid("1364BB12-95D2-4F25-80FF-DAC12102A6A2")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRFetchingStatusSink
    {
    }

    [ComImport]
    [Guid("6253C6CF-B74F-494E-A4C3-BC6FE711CE41")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRField
    {
    }

    [ComImport]
    [Guid("4541FF5B-2AC8-4448-9EB0-4A054E3469E9")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRFilterItem
    {
    }

    [ComImport]
    [Guid("D2552B7D-BA00-4F25-BE7A-D23D4F70A3DF")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRGroupPath
    {
    }

    [ComImport]
    [Guid("EC8C0025-5B6D-4C16-91EA-116D773D381D")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRSort
    {
    }

    [ComImport]
    [Guid("CBBD8E35-6518-4471-BF09-65B467A5B5F7")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRTable
    {
    }

    [ComImport]
    [Guid("650932BE-597A-4B89-B320-9E6417436C28")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ParameterField
    {
    }

    [ComImport]
    [Guid("0B319B78-69AA-4EA5-A788-DAAE2F67D701")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface PropertyBag
    {
    }

    [ComImport]
    [Guid("16EF1B9C-B045-4DCC-970B-5C174787E417")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Rowset
    {
    }

    [ComImport]
    [Guid("0323D1F4-F4C6-4258-A1FE-B39E5F6FFB32")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface SCRSort
    {
    }

    [ComImport]
    [Guid("AC182F8C-482A-445C-99B1-E1A0487AA2F3")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface SCRSorts
    {
    }

    [ComImport]
    [Guid("B77F742C-D62B-4383-80A5-38B9C54C0F43")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Strings
    {
    }

    [ComImport]
    [Guid("549CA6EB-4879-4C4A-A118-FEA4D49504D1")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface SummaryField
    {
    }

    [ComImport]
    [Guid("2A2548A5-49C8-40DC-A0BD-57B1DC2A26C2")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface TableLink
    {
    }

    [ComImport]
    [Guid("FAE76032-FF9A-4840-B0AA-EC1B00D4B3DF")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Tables
    {
    }

    [ComImport]
    [Guid("F7492BB6-1112-47FC-8C78-752C6C78E993")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface TotallerNode
    {
    }

    [ComImport]
    [Guid("62A7CB80-FD06-4495-A5A9-59EF63B7296C")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Values
    {
    }
}
