/*
 * Declares a COM import wrapper with its own Guid that implements ISCRReportDefController and
 * raises _ISCRReportDefControllerEvents, like ReportDefControllerClass. Its type library flag is
 * FHidden rather than FCanCreate. Each extern method is dispatched by the runtime to the COM
 * object, so no logic or state lives in this class.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsReportDefModelLib;
    
    
    /// <summary>
    /// Hidden class with the same members and dispatch ids as ReportDefControllerClass, but exposed
    /// through ReportDefControllerDummy.
    /// </summary>
    [ComImport()]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces(typeof(_ISCRReportDefControllerEvents))]
    [Guid("4A14B8AE-F4F4-4AEE-B73A-CA87EB657E89")]
    public partial class ReportDefControllerDummyClass : ISCRReportDefController, ReportDefControllerDummy, _ISCRReportDefControllerEvents_Event {
        /// <summary>
        /// Hidden event connection call, paired with Unadvise.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Advise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Pass the same object that was given to Advise so that connection is the one released.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void Unadvise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// The chart is marshaled as a COM interface pointer; dispatch id 15 matches AddChartObject
        /// in ReportDefControllerClass.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);

        /// <summary>
        /// Takes a ChartObject reference rather than an index; QueryChartObjects returns the
        /// existing ones.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern void RemoveChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);
        
        /// <summary>
        /// Replaces OldChartObject with NewChartObject, so both must be supplied.
        /// </summary>
        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ModifyChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject OldChartObject, [In()] [MarshalAs(UnmanagedType.Interface)] ChartObject NewChartObject);
        
        /// <summary>
        /// Returns the chart objects as a ReportObjects interface pointer, not a managed list.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ReportObjects QueryChartObjects();
        
        /// <summary>
        /// Only styles defined in CrReportStyleEnum can be applied.
        /// </summary>
        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ApplyReportStyle([In()] CrReportStyleEnum ReportStyle);
    }
}
