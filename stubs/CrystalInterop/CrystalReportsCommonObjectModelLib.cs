// Declaration-only stand-in for Crystal's COM type library CrystalReportsCommonObjectModelLib, which
// the COM runtime would back. It declares only the types the interop parts 002-004 name, with only
// the members they use (none: they pass these types through as parameters and results).
namespace CrystalReportsCommonObjectModelLib
{
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("A3B9CF82-6EC9-4E6F-A4EF-4766AC10273A")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISAResultInfo
    {
    }
}
