/*
 * Declares a COM import wrapper that the runtime activates from the class Guid when constructed.
 * Every method is an extern InternalCall with no managed body, so each call is dispatched to the
 * COM object and the wrapper holds no state of its own. Chart objects, the chart collection and
 * the report style all cross the boundary as COM interface pointers or enum values. Events
 * declared by _ISCRReportDefController2Events reach managed code through the _Event interface the
 * class implements, and Advise and Unadvise are the hidden calls behind that wiring.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsReportDefModelLib;
    
    
    /// <summary>
    /// Report definition controller with chart, style and hidden transaction calls, raising
    /// _ISCRReportDefController2Events.
    /// </summary>
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("8357AF2C-CFA4-4B0D-9E1C-671BAD9874FF")]
    [ComSourceInterfaces(typeof(_ISCRReportDefController2Events))]
    public partial class ReportDefController2Class : ISCRReportDefController2, ReportDefController2, _ISCRReportDefController2Events_Event {
        
        /// <summary>
        /// pVal is marshaled as a bare IUnknown rather than a typed interface, so the compiler does
        /// not check that the object is a suitable event sink.
        /// </summary>
        [DispId(2)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Advise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);
        
        /// <summary>
        /// Pass the same object that was given to Advise so that connection is the one released.
        /// </summary>
        [DispId(3)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Unadvise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);
        
        /// <summary>
        /// Dispatch ids 15 to 19 match those of ReportDefControllerClass, so the chart and style
        /// calls line up by id across both classes.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);

        /// <summary>
        /// Takes a ChartObject reference rather than an index or name; QueryChartObjects is the
        /// call here that returns existing chart objects.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RemoveChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);
        
        /// <summary>
        /// Takes both the existing chart object and its replacement, not a single edited copy.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern void ModifyChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject OldChartObject, [In()] [MarshalAs(UnmanagedType.Interface)] ChartObject NewChartObject);
        
        /// <summary>
        /// The result is a ReportObjects interface pointer, not a managed list.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ReportObjects QueryChartObjects();
        
        /// <summary>
        /// The style is passed as a CrReportStyleEnum value, so only styles that enum defines can
        /// be named.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(19)]
        public virtual extern void ApplyReportStyle([In()] CrReportStyleEnum ReportStyle);
        
        /// <summary>
        /// Hidden transaction start, meant to be paired with EndTransaction around a group of
        /// changes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(7)]
        public virtual extern void BeginTransaction();
        
        /// <summary>
        /// Closes the transaction opened by BeginTransaction.
        /// </summary>
        [DispId(8)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void EndTransaction();
    }
}
