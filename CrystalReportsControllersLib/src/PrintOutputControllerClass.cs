/*
 * Wraps a COM coclass, identified by its Guid attribute, so that .NET code can create it with new
 * and call its print and export operations. Each extern method has no managed body, and the
 * runtime forwards the call through the implemented interfaces to the native object. Results come
 * back as COM interfaces such as ByteArray, PrintOptions or XMLExportFormats, or as System.Array
 * values. Because the class also names an event source interface, clients can subscribe to the
 * native object's events through _ISCRPrintOutputControllerEvents_Event.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsCommonObjectModelLib;
    using CrystalReportsReportDefModelLib;
    
    
    [ComImport()]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("8D85E8C4-9382-4C00-A710-8D9678E7A7CF")]
    [ComSourceInterfaces(typeof(_ISCRPrintOutputControllerEvents))]
    public partial class PrintOutputControllerClass : ISCRPrintOutputController, PrintOutputController, _ISCRPrintOutputControllerEvents_Event {
        
        /// <summary>
        /// FHidden hides this method from type-library browsers. The argument is declared as object
        /// and marshaled as a plain IUnknown pointer rather than as a specific interface.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        public virtual extern void Advise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);
        
        /// <summary>
        /// Takes its argument the same way Advise does, as a hidden method with a plain IUnknown
        /// pointer.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Unadvise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Reserved defaults to 0, so C# callers can leave it out. The returned ByteArray is a COM
        /// interface pointer, not a managed byte[].
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ByteArray Export([In()] CrReportExportFormatEnum exportFormat, [In()] int Reserved = 0);
        
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern PrintOptions GetPrintOptions();
        
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ModifyPrintOptions([In()] [MarshalAs(UnmanagedType.Interface)] PrintOptions newVal);
        
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern void ModifyPageMargins([In()] int left, [In()] int right, [In()] int top, [In()] int bottom);

        /// <summary>
        /// The printer name is marshaled as a BSTR.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ModifyPrinterName([In()] [MarshalAs(UnmanagedType.BStr)] string newVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern void ModifyPaperOrientation([In()] CrPaperOrientationEnum newVal);
        
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern ByteArray ExportEx([In()] [MarshalAs(UnmanagedType.Interface)] ExportOptions exportOptions);
        
        /// <summary>
        /// options defaults to null, so a caller who omits it passes a null interface pointer to
        /// the native method.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void PrintReport([In()] [MarshalAs(UnmanagedType.Interface)] PrintReportOptions options = null);

        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void ModifyUserPaperSize([In()] int height, [In()] int width);
        
        /// <summary>
        /// The result is marshaled from a COM SAFEARRAY. The signature does not fix its element
        /// type, so callers must cast each element themselves.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        public virtual extern System.Array GetAvailableBins([In()] [MarshalAs(UnmanagedType.BStr)] string pPrinterName);

        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern System.Array GetAvailableBinNames([In()] [MarshalAs(UnmanagedType.BStr)] string pPrinterName);

        [DispId(17)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern XMLExportFormats GetSavedXMLExportFormats();
        
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void SetPageMarginFormula([In()] CrPageMarginConditionFormulaTypeEnum pageMarginConditionFormulaType, [In()] [MarshalAs(UnmanagedType.Interface)] ConditionFormula newPageMarginConditionFormula);
    }
}
