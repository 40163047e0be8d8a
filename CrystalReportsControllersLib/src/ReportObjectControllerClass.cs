/*
 * Wraps a COM coclass whose extern methods add, remove, replace, list and import report objects
 * within sections. Each call is forwarded to the native object, with report objects and sections
 * passed as COM interface pointers and names and paths passed as BSTRs.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsReportDefModelLib;
    
    
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("5C630C67-2415-4146-8852-06E6B87D9354")]
    public class ReportObjectControllerClass : ISCRReportObjectController, ReportObjectController {
        
        /// <summary>
        /// nIndex defaults to -1 when omitted, and that value is passed unchanged to the native
        /// Add.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern void Add([In()] [MarshalAs(UnmanagedType.Interface)] ISCRReportObject ReportObject, [In()] [MarshalAs(UnmanagedType.Interface)] Section Section, [In()] int nIndex = -1);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Remove([In()] [MarshalAs(UnmanagedType.Interface)] ISCRReportObject ReportObject);
        
        /// <summary>
        /// The existing object and its replacement are passed as two separate interface pointers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Modify([In()] [MarshalAs(UnmanagedType.Interface)] ISCRReportObject OldObject, [In()] [MarshalAs(UnmanagedType.Interface)] ISCRReportObject NewObject);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ReportObjects GetAllReportObjects();
        
        /// <summary>
        /// Returns the same ReportObjects type as GetAllReportObjects, with the kind passed as an
        /// enum value.
        /// </summary>
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern ReportObjects GetReportObjectsByKind([In()] CrReportObjectKindEnum nObjectKind);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddByName([In()] [MarshalAs(UnmanagedType.BStr)] string fieldName, [In()] [MarshalAs(UnmanagedType.BStr)] string headingText = "");
        
        /// <summary>
        /// left and top are plain integers passed along with the file path and the target section.
        /// The result comes back as a PictureObject interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(7)]
        public virtual extern PictureObject ImportPicture([In()] [MarshalAs(UnmanagedType.BStr)] string filePath, [In()] [MarshalAs(UnmanagedType.Interface)] Section Section, [In()] int left, [In()] int top);
    }
}
