/*
 * Declares a creatable COM import wrapper whose extern methods are each dispatched by the runtime
 * to the COM object identified by the class Guid. Chart objects travel as interface pointers
 * through add, remove, modify and query calls, and the report style goes in as an enum. It has the
 * same chart and style members and dispatch ids as ReportDefController2Class but no transaction
 * calls. Events from _ISCRReportDefControllerEvents are exposed through the implemented _Event
 * interface.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsReportDefModelLib;
    
    
    /// <summary>
    /// Report definition controller for charts and report styles, raising
    /// _ISCRReportDefControllerEvents.
    /// </summary>
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces(typeof(_ISCRReportDefControllerEvents))]
    [Guid("02B288C5-E105-450E-8556-54E0AB87D2E5")]
    public partial class ReportDefControllerClass : ISCRReportDefController, ReportDefController, _ISCRReportDefControllerEvents_Event {
        /// <summary>
        /// Hidden event connection call, paired with Unadvise.
        /// </summary>
        [DispId(2)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Advise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Releases the connection made by Advise; pass the same object that was given there.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Unadvise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);
        
        /// <summary>
        /// The chart is passed as a COM interface pointer, the same type RemoveChartObject and
        /// ModifyChartObject take.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);

        /// <summary>
        /// Takes a ChartObject reference rather than an index; QueryChartObjects returns the
        /// existing ones.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RemoveChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);
        
        /// <summary>
        /// Replaces OldChartObject with NewChartObject, so both must be supplied.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern void ModifyChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject OldChartObject, [In()] [MarshalAs(UnmanagedType.Interface)] ChartObject NewChartObject);
        
        /// <summary>
        /// Returns the report's chart objects as a ReportObjects collection.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ReportObjects QueryChartObjects();
        
        /// <summary>
        /// This class has no BeginTransaction or EndTransaction, so its calls cannot be bracketed
        /// the way ReportDefController2Class allows.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(19)]
        public virtual extern void ApplyReportStyle([In()] CrReportStyleEnum ReportStyle);
    }
}
