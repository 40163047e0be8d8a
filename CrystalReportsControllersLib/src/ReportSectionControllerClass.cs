/*
 * Wraps a COM coclass that adds, removes and sets properties on report sections and auto-fits a
 * set of them. Every extern call is forwarded to the native object.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsReportDefModelLib;
    
    
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("B2E5B3BD-030B-41EB-90B6-33AD2330234C")]
    public class ReportSectionControllerClass : ISCRReportSectionController, ReportSectionController {
        /// <summary>
        /// IndexToAdd has no default, unlike nIndex in the object controller's Add, so callers must
        /// always give a position.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Add([In()] [MarshalAs(UnmanagedType.Interface)] Section Section, [In()] [MarshalAs(UnmanagedType.Interface)] ISCRArea Area, [In()] int IndexToAdd);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Remove([In()] [MarshalAs(UnmanagedType.Interface)] Section Section);
        
        /// <summary>
        /// PropertyValue is marshaled as a VARIANT, and the chosen CrReportSectionPropertyEnum
        /// decides which value the native side reads.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetProperty([In()] [MarshalAs(UnmanagedType.Interface)] Section Section, [In()] CrReportSectionPropertyEnum Property, [In()] [MarshalAs(UnmanagedType.Struct)] object PropertyValue);

        /// <summary>
        /// sections travels as a single VARIANT, and the managed signature does not fix what it
        /// must contain.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AutoFitSections([MarshalAs(UnmanagedType.Struct)] object sections);
    }
}
