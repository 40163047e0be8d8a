/*
 * Wraps a creatable COM coclass that exposes operations on printer page ranges, each a pair of
 * start and end integers. Callers add ranges, count them, read one back by index and remove one or
 * all of them. Every method is extern and forwarded to the native object.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsReportDefModelLib;
    
    
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("78D79A20-F3A1-48D2-9988-E80C4BE2C2B4")]
    public class PrintReportOptionsClass : ISCRPrintReportOptions, PrintReportOptions {

        /// <summary>
        /// Hidden and parameterless, these methods take dispatch IDs 0x60020002 and 0x60020003,
        /// apart from the 9 to 13 used by the page-range methods.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(0x60020002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void reserved2();

        [DispId(0x60020003)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved3();
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern int GetPrinterPageRangeCount();
        
        /// <summary>
        /// idx selects the range, and the runtime fills both bounds from the native call through
        /// the out parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void GetNthPrinterPageRange([In()] int idx, out int rangeStart, out int rangeEnd);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern void AddPrinterPageRange([In()] int rangeStart, [In()] int rangeEnd);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern void RemoveNthPrinterPageRange([In()] int idx);

        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RemoveAllPrinterPageRanges();
    }
}
