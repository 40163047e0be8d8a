namespace CrystalReportsControllersLib {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsReportDefModelLib;
    
    
    /// <summary>
    /// The CoClass SubreportClientDocumentClass.
    /// </summary>
    /// <remarks>
    /// A SubreportClientDocument controls a group of objects in a report, or an embedded subreport, in order to give the appearance that the subreport is a separate report. The story of every report can be managed by using SubreportClientDocuments.
    /// </remarks>
    [Guid("726F13F4-3DDB-4F30-8E13-91765699CDC4")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComImport()]
    public class SubreportClientDocumentClass : ISCRSubreportClientDocument, SubreportClientDocument {
        /// <summary>
        /// Reserved()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743817)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void Reserved();
        
        /// <summary>
        /// ModifyReportOptions(ReportOptions&amp;)
        /// </summary>
        /// <remarks>
        /// Sets report options for the report.
        /// </remarks>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(28)]
        public virtual extern void ModifyReportOptions(
                        [MarshalAs(UnmanagedType.Interface), In()] 
                        ReportOptions newOptions);
        
        /// <summary>
        /// reserved9()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743822)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved9();
        
        /// <summary>
        /// reserved8()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743823)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved8();
        
        /// <summary>
        /// reserved7()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743824)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved7();
        
        /// <summary>
        /// reserved6()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743825)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved6();
        
        /// <summary>
        /// reserved5()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743826)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved5();
        
        /// <summary>
        /// reserved4()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743827)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved4();
        
        /// <summary>
        /// reserved3()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743828)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved3();
        
        /// <summary>
        /// reserved2()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743829)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved2();
        
        /// <summary>
        /// reserved1()
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1610743830)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void reserved1();
    }
}
