/*
 * Declares two COM interop interfaces for calling Crystal Reports controller objects from managed
 * code: one edits report sections, the other drives a report source. Neither has a managed body.
 * Every method is InternalCall, so each call goes through the runtime callable wrapper to the COM
 * object's vtable. Report-definition and data-definition model types cross as interface pointers,
 * and loosely typed values cross as VARIANTs. The prompt getters return the same Fields and
 * ConnectionInfos types that SetParameterFieldCurrentValues and LogOnDatabases accept, so one
 * method's result can be passed straight to the other.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    
    /// <summary>
    /// ComImport with this Guid makes a cast of a COM wrapper to this interface call QueryInterface
    /// for that IID, and the cast throws InvalidCastException if the object lacks it. Dual means
    /// callers can bind by vtable or by DispId through IDispatch. Declaration order sets the vtable
    /// slots, so reordering members would send calls to the wrong native method. No method sets
    /// PreserveSig, so a failing HRESULT surfaces as an exception and the trailing retval becomes
    /// the return value.
    /// </summary>
    [ComImport]
    [Guid("1A20D6ED-DB48-45D7-A59F-E8B98B644EE0")]
    [TypeLibType(((short)(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)))]
    public interface ISCRReportSectionController {
        
        /// <summary>
        /// Section and Area go as interface pointers, and IndexToAdd goes by value as a 32-bit
        /// integer.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Add([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.Section Section, [In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.ISCRArea Area, [In] int IndexToAdd);

        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Remove([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.Section Section);

        /// <summary>
        /// PropertyValue is wrapped in a VARIANT whose type follows the boxed managed value, so an
        /// int becomes VT_I4 and a string becomes VT_BSTR.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetProperty([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.Section Section, [In] CrReportSectionPropertyEnum Property, [In][MarshalAs(UnmanagedType.Struct)] object PropertyValue);

        /// <summary>
        /// The argument has no In attribute, but as a by-value VARIANT it still flows only inward;
        /// a managed array passed here is marshaled as a SAFEARRAY inside the VARIANT.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AutoFitSections([MarshalAs(UnmanagedType.Struct)] object sections);
    }
    
    /// <summary>
    /// Every member carries TypeLibFunc value 64, the FHidden flag, which hides it from
    /// type-library browsers without stopping calls.
    /// </summary>
    [ComImport]
    [Guid("98CDE168-C1BF-4179-BE4C-F2CFA7CB8398")]
    [TypeLibType(((short)(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)))]
    public interface ISCRReportSource {
        
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void LogOnDatabases([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ConnectionInfos pDatabaseLogOnInfos);

        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void SetParameterFieldCurrentValues([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.Fields pParameterFields);

        /// <summary>
        /// The null default lets callers omit promptingRequestInfo, in which case a null interface
        /// pointer is passed.
        /// </summary>
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.Fields GetPromptParameterFields([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.PromptingRequestInfo promptingRequestInfo = null);

        /// <summary>
        /// Same optional null request as GetPromptParameterFields; the ConnectionInfos result
        /// matches the type LogOnDatabases takes.
        /// </summary>
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.ConnectionInfos GetPromptDatabaseLogOnInfos([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.PromptingRequestInfo promptingRequestInfo = null);

        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void Refresh();

        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsReportDefModelLib.TotallerNodeID DrillMap([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.DrillDownRequestContext pDrillDownRequestContext);

        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsReportDefModelLib.TotallerNodeID DrillGraph([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.DrillDownRequestContext pDrillDownRequestContext);

        /// <summary>
        /// The int result comes from the method's retval out-parameter, unwrapped by the interop
        /// layer after a success HRESULT.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        int FindGroup([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.FindGroupRequestContext pFindGroupRequestContext);

        [DispId(9)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        int FindText([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.FindTextRequestContext pFindTextRequestContext);

        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        int GetLastPageNumber([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.RequestContext pRequestContext);

        /// <summary>
        /// The result is unmarshaled from a VARIANT, so the managed object's runtime type depends
        /// on what the COM side stores; callers must check it before casting.
        /// </summary>
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetTotaller([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.TotallerRequestContext pTotallerRequestContext);

        /// <summary>
        /// Like GetTotaller, this returns a VARIANT-typed object whose concrete type callers must
        /// test.
        /// </summary>
        [DispId(12)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetPage([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.PageRequestContext pPageRequestContext);

        /// <summary>
        /// pRequestContext defaults to null, so Export can be called with export options alone.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Struct)]
        object Export([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.ExportOptions pExportOptions, [In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.RequestContext pRequestContext = null);

        /// <summary>
        /// This also returns a VARIANT-typed object that needs a type check before use.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Struct)]
        object GetReportParts([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.ReportPartRequestContext reportPartContext);

        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsReportDefModelLib.TotallerNodeID DrillReportPart([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.DrillReportPartRequestContext pDrillReportPartContext);

        /// <summary>
        /// ReportInfo is unqualified, so it resolves within this namespace, unlike the model types
        /// from the other libraries.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        ReportInfo GetReportInfo([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.RequestContext pRequestContext);

        [DispId(17)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsReportDefModelLib.ReportPartNavigationResult NavigateToReportPart([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.ReportPartNavigationRequestContext pReportPartNavigationContext);

        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsReportDefModelLib.ReportPartIDs GetInitialReportPart();

        [DispId(19)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.Alerts GetTriggeredAlerts([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.RequestContext pRequestContext);

        /// <summary>
        /// This differs from GetInitialReportPart only by taking a part request context.
        /// </summary>
        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsReportDefModelLib.ReportPartIDs GetInitialReportPartEx([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.ReportPartRequestContext pPartRequestContext);

        /// <summary>
        /// newReport goes as a VARIANT, so any value convertible to one can be passed; the result
        /// comes back wrapped as ReportSource.
        /// </summary>
        [DispId(21)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        ReportSource NewReportSource([In][MarshalAs(UnmanagedType.Struct)] object newReport);

        /// <summary>
        /// The factory is marshaled as an IDispatch pointer, so the object passed must expose
        /// IDispatch.
        /// </summary>
        [DispId(22)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void SetReportSourceFactory([In][MarshalAs(UnmanagedType.IDispatch)] object pRptSourceFactory);

        /// <summary>
        /// Both out parameters come back as IDispatch-based wrapper objects, or null if the COM
        /// side returns null pointers.
        /// </summary>
        [DispId(23)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void GetParamPromptingInfo([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.PromptingRequestInfo promptingRequestInfo, [MarshalAs(UnmanagedType.IDispatch)] out object promptingUnits, [MarshalAs(UnmanagedType.IDispatch)] out object promptingInfoProvider);

        /// <summary>
        /// The out Fields and ConnectionInfos have the same types that
        /// SetParameterFieldCurrentValues and LogOnDatabases accept.
        /// </summary>
        [DispId(24)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void ResolveParamPromptingResult([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.PromptingRequestInfo promptingRequestInfo, [In][MarshalAs(UnmanagedType.IDispatch)] object resolveUnits, [MarshalAs(UnmanagedType.Interface)] out CrystalReportsDataDefModelLib.Fields paramFields, [MarshalAs(UnmanagedType.Interface)] out CrystalReportsDataDefModelLib.ConnectionInfos databaseLogonInfo);

        /// <summary>
        /// All three inputs go as interface pointers, and the result comes back as a PropertyBag
        /// wrapper.
        /// </summary>
        [DispId(25)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.PropertyBag GetParamPromptingInfo2([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.ReportStateInfo stateInfo, [In][MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.Fields fields, [In][MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.PropertyBag options);

        /// <summary>
        /// The BSTR result is converted to a managed string, and the interop layer frees the native
        /// BSTR.
        /// </summary>
        [DispId(28)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetExportInfo([In][MarshalAs(UnmanagedType.Interface)] CrystalReportsReportDefModelLib.GetExportInfoRequestContext pGetExportInfoRequestContext);

        /// <summary>
        /// The DispIds jump from 28 to these hex values, but slot order still follows declaration
        /// order, so these entries must stay after GetExportInfo and in this sequence.
        /// </summary>
        [DispId(0x6002001C)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved10();

        [DispId(0x6002001D)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved9();

        [DispId(0x6002001E)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved8();

        [DispId(0x6002001F)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved7();

        [DispId(0x60020020)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved6();

        [DispId(0x60020021)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved5();

        [DispId(0x60020022)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved4();

        [DispId(0x60020023)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved3();

        [DispId(0x60020024)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved2();

        /// <summary>
        /// As the last declared member, this holds the final slot of the interface's vtable.
        /// </summary>
        [DispId(0x60020025)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(((short)(64)))]
        void reserved1();
    }
}
