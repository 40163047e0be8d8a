// Declaration-only stand-in for Crystal's COM type library
// CrystalReportsCommonObjectModelLib, which the COM runtime would back. It declares only the types
// the Crystal interop projects name, with only the members they use: they pass these types through
// as parameters, results and base interfaces, so the interfaces declare no members and the enums
// no values. The GUIDs are local to this stand-in.
namespace CrystalReportsCommonObjectModelLib
{
    using System.Runtime.InteropServices;

    [ComImport]
    [Guid("F1B50416-C737-44DE-9545-FD194F5F2FDC")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ByteArray
    {
    }

    [ComImport]
    [Guid("A3B9CF82-6EC9-4E6F-A4EF-4766AC10273A")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISAResultInfo
    {
    }
}
