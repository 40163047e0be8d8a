// Declaration-only stand-in for Crystal's COM type library
// CrystalReportsCubeDefModelLib, which the COM runtime would back. It declares only the types
// the Crystal interop projects name, with only the members they use: they pass these types through
// as parameters, results and base interfaces, so the interfaces declare no members and the enums
// no values. The GUIDs are local to this stand-in.
namespace CrystalReportsCubeDefModelLib
{
    using System.Runtime.InteropServices;

    public enum CrDateHierarchyOptionsEnum
    {
    }

    [ComImport]
    [Guid("4DA83ED2-01EA-4E16-8743-1D3BD8C0A373")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Dimension
    {
    }

    [ComImport]
    [Guid("308F3926-C04F-4B94-99BC-55A9DF93AAA1")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface HierarchyLevel
    {
    }

    [ComImport]
    [Guid("11EFD248-D846-4B4F-B30E-2483F2F4D203")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface Measure
    {
    }
}
