/*
 * Wraps a COM coclass with one extern operation that sets a property, chosen by
 * CrReportAreaPropertyEnum, on a report area. The value travels as a VARIANT, so its type must
 * suit that property.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsReportDefModelLib;
    
    
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("5CB8A23F-F457-48DC-975A-3FC4684E54EC")]
    public class ReportAreaControllerClass : ISCRReportAreaController, ReportAreaController {
        [DispId(0x1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetProperty([In()] [MarshalAs(UnmanagedType.Interface)] ISCRArea Area, [In()] CrReportAreaPropertyEnum Property, [In()] [MarshalAs(UnmanagedType.Struct)] object PropertyValue);
    }
}
