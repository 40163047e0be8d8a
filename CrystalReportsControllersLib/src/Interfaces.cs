/*
 * Declares managed COM interop views of the report engine's controller objects, each marked
 * ComImport with a fixed GUID and dual, so a call can go through the vtable or through IDispatch
 * by DispId. A managed call passes through the runtime's interop layer into the COM object.
 * Arguments are converted as MarshalAs directs: strings become BSTRs, object parameters become
 * VARIANTs, and typed parameters become interface pointers. The interfaces hold no state of their
 * own; any state lives in the COM object behind the wrapper. None of the methods sets PreserveSig,
 * so a failing HRESULT from any call is thrown as a managed exception rather than returned.
 */
namespace CrystalReportsControllersLib
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using CrystalReportsCommonObjectModelLib;
    using CrystalReportsCubeDefModelLib;
    using CrystalReportsDataDefModelLib;
    using CrystalReportsReportDefModelLib;

    /// <summary>
    /// Dual interface implemented by ConnectionDirManagerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("40D8BB3E-3056-491E-9220-A7419AE03434")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRConnectionDirManager
    {
        /// <summary>
        /// As the first declared member, Open takes the first vtable slot after the seven IUnknown
        /// and IDispatch methods, and each later member follows in declaration order. Reordering,
        /// inserting or removing members therefore moves calls onto the wrong slots. The DispId
        /// matters only to late-bound callers. Omitting Reserved sends 0. C# writes that default
        /// into each call site at compile time, so changing it here does not affect callers that
        /// are not recompiled.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        void Open([In] int DirectoryItemTypes, [In] int Reserved = 0);

        /// <summary>
        /// Close takes no arguments. If the COM object reports failure, the runtime throws instead
        /// of returning a code.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void Close();

        /// <summary>
        /// The collection comes back as an interface pointer that the runtime wraps, so it stays a
        /// COM object and is not turned into a managed list.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DirectoryItems GetRoots();

        /// <summary>
        /// TypeLibFunc value 0x40 is the FHidden flag, which other members spell out by name. It
        /// only hides the member from type-library browsers and does not change how a call is made.
        /// Managed sink objects passed here are wrapped for COM before the call. The bool result is
        /// marshalled from VARIANT_BOOL, the default for bool in COM interfaces.
        /// </summary>
        [DispId(6), TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall)]
        bool GetRootsAsync([In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingDirectoryItemSink pSink, [MarshalAs(UnmanagedType.Interface), In] ISCRFetchingStatusSink pStatusSink);

        /// <summary>
        /// Parent goes in as an interface pointer, and the result is a wrapper over a COM
        /// collection, like the one GetRoots returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        [return: MarshalAs(UnmanagedType.Interface)]
        DirectoryItems GetChildren([MarshalAs(UnmanagedType.Interface), In] ISCRDirectoryItem Parent);

        /// <summary>
        /// Same shape as GetRootsAsync with Parent added in front. Arguments travel by position, so
        /// their order must match the COM signature whatever names the C# side uses.
        /// </summary>
        [DispId(8), TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall)]
        bool GetChildrenAsync([In, MarshalAs(UnmanagedType.Interface)] ISCRDirectoryItem Parent, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingDirectoryItemSink pSink, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingStatusSink pStatusSink);

        /// <summary>
        /// Hidden like the other calls that take sinks, but it returns nothing; the collection is
        /// passed in and no separate result is marshalled back.
        /// </summary>
        [TypeLibFunc((short) 0x40), DispId(9), MethodImpl(MethodImplOptions.InternalCall)]
        void GetFields([MarshalAs(UnmanagedType.Interface), In] DirectoryItems ConnectionDirectoryItems);

        /// <summary>
        /// The parameter names differ from those of GetFields. Names have no effect on vtable
        /// calls; they matter only to C# callers that use named arguments.
        /// </summary>
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x40)]
        bool GetFieldsAsync([MarshalAs(UnmanagedType.Interface), In] DirectoryItems pConnectionDirItems, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingDirectoryItemSink pSink, [MarshalAs(UnmanagedType.Interface), In] ISCRFetchingStatusSink pStatusSink);

        /// <summary>
        /// Both PropertyNames and the result are plain System.Array values, so the signature fixes
        /// no element type and callers must check or cast elements at run time.
        /// </summary>
        [DispId(11), MethodImpl(MethodImplOptions.InternalCall), TypeLibFunc((short) 0x40)]
        Array GetItemProperties([MarshalAs(UnmanagedType.Interface), In] ISCRDirectoryItem DirectoryItem, [In] Array PropertyNames);

        /// <summary>
        /// Takes its own sink type, ISCRFetchingItemPropertiesSink, in the slot where the other
        /// async calls take ISCRFetchingDirectoryItemSink. The status sink stays last, as in the
        /// others.
        /// </summary>
        [DispId(12), TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall)]
        bool GetItemPropertiesAsync([In, MarshalAs(UnmanagedType.Interface)] ISCRDirectoryItem dirItem, [In] Array asPropertyNames, [MarshalAs(UnmanagedType.Interface), In] ISCRFetchingItemPropertiesSink pSink, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingStatusSink pStatusSink);

        /// <summary>
        /// Typed as ConnectionDirectoryItem rather than the ISCRDirectoryItem its sibling methods
        /// take, so only an item of that type can be passed without a cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(13)]
        [return: MarshalAs(UnmanagedType.Interface)]
        Tables GetTables([In, MarshalAs(UnmanagedType.Interface)] ConnectionDirectoryItem ConnectionDirectoryItem);

        /// <summary>
        /// Takes the same ConnectionDirectoryItem type as GetTables, followed by the usual pair of
        /// sinks.
        /// </summary>
        [TypeLibFunc((short) 0x40), MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        bool GetTablesAsync([In, MarshalAs(UnmanagedType.Interface)] ConnectionDirectoryItem pConnDirItem, [In, MarshalAs(UnmanagedType.Interface)] ISCRFetchingDirectoryItemSink pSink, [MarshalAs(UnmanagedType.Interface), In] ISCRFetchingStatusSink pStatusSink);

        /// <summary>
        /// Refresh returns nothing; Parent is passed as an interface pointer like the Parent of
        /// GetChildren.
        /// </summary>
        [DispId(15), MethodImpl(MethodImplOptions.InternalCall)]
        void Refresh([In, MarshalAs(UnmanagedType.Interface)] ISCRDirectoryItem Parent);
    }

    /// <summary>
    /// Dual interface implemented by CubeDefControllerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("A311A7A5-798B-447D-A604-C31870B801D1")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRCubeDefController
    {
        /// <summary>
        /// The fully qualified attribute names mean the same as the short forms used elsewhere in
        /// this file. pVal is marshalled as IUnknown, so any COM object or any managed object can
        /// be passed; a managed object is wrapped for COM first.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        void Advise([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Unadvise takes the same IUnknown-typed argument as Advise and is likewise hidden from
        /// type-library browsers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        void Unadvise([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Hidden member that takes the DataDefinition as an interface pointer and returns a
        /// VARIANT_BOOL converted to bool.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        bool Fix([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.DataDefinition pDataDefinition);

        /// <summary>
        /// A yes-or-no check on a field. Any failure inside the COM object surfaces as an
        /// exception, not as false.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        bool CanUseAsMeasureField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);

        /// <summary>
        /// Same shape as CanUseAsMeasureField but with its own DispId, 8, for the hierarchy-level
        /// case.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(8)]
        bool CanUseAsHierarchyLevelField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);

        /// <summary>
        /// The SummaryOperation enum crosses the boundary as its underlying integer. The int result
        /// is whatever the COM object returns.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(9)]
        int AddMeasure([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field, [System.Runtime.InteropServices.InAttribute()] CrystalReportsDataDefModelLib.CrSummaryOperationEnum SummaryOperation);

        /// <summary>
        /// Index is a plain int. No range check happens on the managed side, so an out-of-range
        /// value is handled by the COM object, and any failure it reports is thrown.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(10)]
        void RemoveMeasure([System.Runtime.InteropServices.InAttribute()] int Index);

        /// <summary>
        /// Adds a dimension from a HierarchyLevel object. AddDimensionByField, the next member,
        /// takes a field instead and has its own slot and DispId.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(11)]
        int AddDimension([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.HierarchyLevel HierarchyLevel);

        /// <summary>
        /// Field alternative to AddDimension; both return an int.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(12)]
        int AddDimensionByField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);

        /// <summary>
        /// Removes by integer Index, with the same managed-side behaviour as RemoveMeasure.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(13)]
        void RemoveDimension([System.Runtime.InteropServices.InAttribute()] int Index);

        /// <summary>
        /// Arguments are positional: Dimension, then AtLevel, then the level object. Swapping them
        /// would not compile, because the types differ.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(14)]
        int AddHierarchyLevel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] int AtLevel, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.HierarchyLevel HierarchyLevel);

        /// <summary>
        /// Same argument order as AddHierarchyLevel, with an ISCRField in the last position.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(15)]
        int AddHierarchyLevelByField([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] int AtLevel, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);

        /// <summary>
        /// Identifies the level to remove by Dimension and AtLevel instead of by object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(16)]
        void RemoveHierarchyLevel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] int AtLevel);

        /// <summary>
        /// NewName is marshalled as a BSTR. A null string goes across as a null BSTR, not as an
        /// empty one.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(17)]
        void ModifyMeasureName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Measure Measure, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string NewName);

        /// <summary>
        /// Renames a Dimension. Same string marshalling as ModifyMeasureName.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(18)]
        void ModifyDimensionName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string NewName);

        /// <summary>
        /// The level is addressed by Dimension and AtLevel, as in RemoveHierarchyLevel, with the
        /// new name last.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(19)]
        void ModifyHierarchyLevelName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] int AtLevel, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string NewName);

        /// <summary>
        /// HasLevelAll crosses as VARIANT_BOOL. The name is passed on every call, whatever the
        /// flag's value.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(20)]
        void ModifyHierarchyLevelAll([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] bool HasLevelAll, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string NewLevelAllName);

        /// <summary>
        /// options is a CrDateHierarchyOptionsEnum passed as its underlying integer.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(21)]
        void AddDimensionDateTimeOptions([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] CrystalReportsCubeDefModelLib.CrDateHierarchyOptionsEnum options);

        /// <summary>
        /// Mirrors AddDimensionDateTimeOptions with the same argument order and types.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(22)]
        void RemoveDimensionDateTimeOptions([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] CrystalReportsCubeDefModelLib.CrDateHierarchyOptionsEnum options);

        /// <summary>
        /// Changes a Measure's operation using the same enum that AddMeasure takes.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(23)]
        void ModifyMeasureOperation([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Measure Measure, [System.Runtime.InteropServices.InAttribute()] CrystalReportsDataDefModelLib.CrSummaryOperationEnum SummaryOperation);

        /// <summary>
        /// The Find members return an int, which the COM object supplies; the managed side gives it
        /// no special meaning.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(24)]
        int FindMeasure([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Measure Measure);

        /// <summary>
        /// Name-based counterpart of FindMeasure. The string is marshalled as a BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(25)]
        int FindMeasureByName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string MeasureName);

        /// <summary>
        /// Object-based lookup for dimensions.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(26)]
        int FindDimension([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension);

        /// <summary>
        /// Name-based counterpart of FindDimension.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(27)]
        int FindDimensionByName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string DimensionName);

        /// <summary>
        /// Both the Dimension and the HierarchyLevel are passed as interface pointers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(28)]
        int FindHierarchyLevel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.HierarchyLevel HierarchyLevel);

        /// <summary>
        /// Looks up by the date option enum within a Dimension instead of by level object.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(29)]
        int FindDateTimeHierarchyLevel([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] CrystalReportsCubeDefModelLib.CrDateHierarchyOptionsEnum options);

        /// <summary>
        /// The parameter name is used as it stands. It matters only to C# callers that use named
        /// arguments.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(30)]
        int FindHierarchyLevelByName([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsCubeDefModelLib.Dimension Dimension, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string HieraracyLevelName);

        /// <summary>
        /// The argument order here is SummaryOperation then Field, the reverse of AddMeasure. The
        /// BSTR result is converted to a managed string, and the marshaller releases the BSTR.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(31)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        string MakeMeasureDefaultName([System.Runtime.InteropServices.InAttribute()] CrystalReportsDataDefModelLib.CrSummaryOperationEnum SummaryOperation, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);

        /// <summary>
        /// Takes a whole DataDefinition and returns nothing.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(32)]
        void MakeDefaultCubeDefinition([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.DataDefinition DataDefinition);
    }

    /// <summary>
    /// Dual interface implemented by CustomFunctionControllerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("78B3C646-D6EC-42FE-91BA-45EDC70E3FB1")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRCustomFunctionController
    {
        /// <summary>
        /// Here pVal carries [In], which ISCRCubeDefController's Advise omits. For an
        /// IUnknown-typed argument, in is the default direction either way.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(2)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        void Advise([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Paired in declaration with Advise; both are hidden from type-library browsers.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(3)]
        [System.Runtime.InteropServices.TypeLibFuncAttribute(System.Runtime.InteropServices.TypeLibFuncFlags.FHidden)]
        void Unadvise([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Returns the CustomFunctions collection as a wrapped COM interface.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(6)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.CustomFunctions GetCustomFunctions();

        /// <summary>
        /// OldCustomFunction is a VARIANT-typed object while NewCustomFunction is typed. The
        /// compiler checks nothing about the first argument, so a wrong kind of value is found only
        /// when the COM object rejects it and an exception is thrown.
        /// </summary>
        [System.Runtime.InteropServices.DispIdAttribute(7)]
        void Modify([System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object OldCustomFunction, [System.Runtime.InteropServices.InAttribute()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.CustomFunction NewCustomFunction);
    }

    /// <summary>
    /// Dual interface implemented by DatabaseControllerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("C35116BF-372D-4F0C-A5FC-B6FDE03F21CA")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRDatabaseController
    {
        /// <summary>
        /// DispIds are scoped to each interface. Advise is 3 here but 2 in several other
        /// controllers, and late-bound callers must use the id of the interface they hold.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void Advise([In, MarshalAs(UnmanagedType.IUnknown)] object pVal);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(4)]
        void Unadvise([In, MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// BeginTransaction carries DispId 7, the same id it has in ISCRReportDefController2.
        /// ISCRDataDefController uses 4 for it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void BeginTransaction();

        /// <summary>
        /// EndTransaction takes no arguments and is hidden like BeginTransaction.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(8)]
        void EndTransaction();

        /// <summary>
        /// RelatedTableLinks is [Optional] with no default value, so C# callers may leave it out.
        /// When given, it goes across as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        void AddTable([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRTable Table, [In, Optional, MarshalAs(UnmanagedType.Struct)] object RelatedTableLinks);

        /// <summary>
        /// Tables are removed by alias string, not by ISCRTable object, unlike AddTable.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        void RemoveTable([In, MarshalAs(UnmanagedType.BStr)] string TableAlias);

        /// <summary>
        /// Hidden. The alias goes as a BSTR and the ConnectionInfo as an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(13)]
        void ModifyTableConnectionInfo([In, MarshalAs(UnmanagedType.BStr)] string TableAlias, [In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ConnectionInfo NewConnectionInfo);

        /// <summary>
        /// Typed version of table relocation. SetTableLocationEx, further down, takes the same two
        /// roles as VARIANTs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        void SetTableLocation([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRTable CurTable, [In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRTable NewTable);

        /// <summary>
        /// The three link members pass TableLink objects as interface pointers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(20)]
        void AddTableLink([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.TableLink TableLink);

        /// <summary>
        /// Removes the given TableLink.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(21)]
        void RemoveTableLink([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.TableLink TableLink);

        /// <summary>
        /// Old link first, new link second. Both have the same type, so swapping them compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(22)]
        void ModifyTableLink([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.TableLink OldTableLink, [In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.TableLink NewTableLink);

        /// <summary>
        /// Takes no arguments and returns nothing; its outcome is seen only through later reads or
        /// an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(29)]
        void DoSmartLinking();

        /// <summary>
        /// The VARIANT_BOOL result is converted to a managed bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(35)]
        bool CanExecuteSQL();

        /// <summary>
        /// DataSource is marshalled as an IDispatch pointer, and a managed object is wrapped for
        /// COM first. A single argument, unlike SetDataSource.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(36)]
        void AddDataSource([In, MarshalAs(UnmanagedType.IDispatch)] object DataSource);

        /// <summary>
        /// The new alias is a BSTR and the table an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(37)]
        void ModifyTableAlias([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRTable Table, [In, MarshalAs(UnmanagedType.BStr)] string NewTableAlias);

        /// <summary>
        /// DispId 40 is declared before 38 and 39. The vtable follows declaration order, not DispId
        /// order, so members must not be re-sorted by id.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(40)]
        void ModifyFieldHeading([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.DBField DBField, [In, MarshalAs(UnmanagedType.BStr)] string NewFieldHeadingText);

        /// <summary>
        /// bClientOnly crosses as VARIANT_BOOL. The member is hidden from type-library browsers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(38)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void ResetData([In] bool bClientOnly);

        /// <summary>
        /// Takes the Database object and the same flag as ResetData.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(39)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void UpdateData([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.Database pDatabase, [In] bool bClientOnly);

        /// <summary>
        /// Omitting PromptProperties sends a null interface pointer. As with every C# default, the
        /// value is fixed in the caller when it is compiled.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(42)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.ConnectionInfos GetConnectionInfos([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.PropertyBag PromptProperties = null);

        /// <summary>
        /// Takes a whole ConnectionInfos collection, the same type GetConnectionInfos returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(43)]
        void SetConnectionInfos([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ConnectionInfos ConnectionInfos);

        /// <summary>
        /// Callers may give only DataSource. The two omitted strings are sent as the declared
        /// empty-string defaults, written into the call site at compile time.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(44)]
        void SetDataSource([In, MarshalAs(UnmanagedType.IDispatch)] object DataSource, [In, MarshalAs(UnmanagedType.BStr)] string OldTableAlias = "", [In, MarshalAs(UnmanagedType.BStr)] string NewTableName = "");

        /// <summary>
        /// The member name is lowercase, and C# callers must write it that way. Both strings go as
        /// BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(45)]
        void logon([In, MarshalAs(UnmanagedType.BStr)] string UserName, [In, MarshalAs(UnmanagedType.BStr)] string Password);

        /// <summary>
        /// All four arguments are strings, so the compiler cannot catch a swapped server and
        /// database name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(46)]
        void LogonEx([In, MarshalAs(UnmanagedType.BStr)] string ServerName, [In, MarshalAs(UnmanagedType.BStr)] string DatabaseName, [In, MarshalAs(UnmanagedType.BStr)] string UserName, [In, MarshalAs(UnmanagedType.BStr)] string Password);

        /// <summary>
        /// Five string arguments in a fixed order: alias, server, database, user, password.
        /// Mistakes in this order compile silently.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(47)]
        void SetTableLocationByServerDatabaseName([In, MarshalAs(UnmanagedType.BStr)] string TableAlias, [In, MarshalAs(UnmanagedType.BStr)] string ServerName, [In, MarshalAs(UnmanagedType.BStr)] string DatabaseName, [In, MarshalAs(UnmanagedType.BStr)] string UserName, [In, MarshalAs(UnmanagedType.BStr)] string Password);

        /// <summary>
        /// Table is a VARIANT-typed object, so the signature does not fix its type. The bool result
        /// comes back from VARIANT_BOOL.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(48)]
        bool VerifyTableConnectivity([In, MarshalAs(UnmanagedType.Struct)] object Table);

        /// <summary>
        /// VARIANT counterpart of SetTableLocation. Any value compiles for both arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(49)]
        void SetTableLocationEx([In, MarshalAs(UnmanagedType.Struct)] object CurTable, [In, MarshalAs(UnmanagedType.Struct)] object NewTable);

        /// <summary>
        /// Returns the Strings collection as a wrapped COM interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(50)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.Strings GetServerNames();

        /// <summary>
        /// The server name goes as a BSTR, and the result is a single ConnectionInfo interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(51)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.ConnectionInfo FindConnectionInfoByDBServerName([In, MarshalAs(UnmanagedType.BStr)] string ServerName);

        /// <summary>
        /// From and to tables are VARIANT-typed objects, and the order in which they are given is
        /// kept.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(52)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.TableLink FindTableLink([In, MarshalAs(UnmanagedType.Struct)] object fromTable, [In, MarshalAs(UnmanagedType.Struct)] object toTable);

        /// <summary>
        /// The first three arguments are required VARIANTs. Only crDBOptionUseDefault is [Optional]
        /// and may be left out by C# callers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(53)]
        void ReplaceConnection([In, MarshalAs(UnmanagedType.Struct)] object oldConnection, [In, MarshalAs(UnmanagedType.Struct)] object newConnection, [In, MarshalAs(UnmanagedType.Struct)] object parameterFields, [In, Optional, MarshalAs(UnmanagedType.Struct)] object crDBOptionUseDefault);

        /// <summary>
        /// Hidden. data is a VARIANT and TableAlias a BSTR, and a DataSet interface is returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(54)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.DataSet ToDataSet([In, MarshalAs(UnmanagedType.Struct)] object data, [In, MarshalAs(UnmanagedType.BStr)] string TableAlias);
    }

    /// <summary>
    /// Dual interface implemented by DataDefControllerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("0F0977AD-59A3-4F22-9C38-64A9C5231B51")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRDataDefController
    {
        /// <summary>
        /// Advise and Unadvise carry DispIds 110 and 111 here yet are declared first, so they hold
        /// the first two vtable slots whatever their ids.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(110)]
        void Advise([In, MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Unadvise is the second vtable member despite its high DispId.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(111)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void Unadvise([In, MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Here the transaction members use DispIds 4 and 5, unlike 7 and 8 in the database and
        /// report-definition controllers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void BeginTransaction();

        /// <summary>
        /// EndTransaction takes no arguments, like BeginTransaction.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void EndTransaction();

        /// <summary>
        /// Same signature as ISCRDatabaseController.ResetData but with DispId 100.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(100)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void ResetData([In] bool bClientOnly);

        /// <summary>
        /// Takes a DataDefinition instead of the Database that the database controller's UpdateData
        /// takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(101)]
        void UpdateData([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.DataDefinition pDataDefinition, [In] bool bClientOnly);

        /// <summary>
        /// The formula-form string goes as a BSTR, and the field comes back as an ISCRField
        /// interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(112)]
        [return: MarshalAs(UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.ISCRField FindFieldByFormulaForm([In, MarshalAs(UnmanagedType.BStr)] string bsFormulaForm);
    }

    /// <summary>
    /// Dual interface implemented by FilterControllerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("6A98135A-0DEE-4D67-92A4-175BBCB21119")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRFilterController
    {
        /// <summary>
        /// The position comes first and the item second, and an int is returned. The index is not
        /// checked on the managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        int AddItem([In] int IndexToAdd, [In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRFilterItem FilterItem);

        /// <summary>
        /// Removes by position only and returns nothing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void RemoveItem([In] int IndexToRemove);

        /// <summary>
        /// Hidden variant of RemoveItem that adds a Repair flag and returns an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        int RemoveItemEx([In] int IndexToRemove, [In] bool Repair);

        /// <summary>
        /// Both positions are plain ints; from comes first, then to.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void MoveItem([In] int IndexToMoveFrom, [In] int IndexToMoveTo);

        /// <summary>
        /// Replaces the item at IndexToModify with NewFilterItem.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void ModifyItem([In] int IndexToModify, [In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRFilterItem NewFilterItem);

        /// <summary>
        /// Replaces the whole Filter in one call, instead of item by item.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void Modify([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.Filter NewFilter);

        /// <summary>
        /// The field goes in as an ISCRField and the answer comes back as a bool.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        bool CanFilterOn([In, MarshalAs(UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);

        /// <summary>
        /// The BSTR result is converted to a managed string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string GetFormulaText();

        /// <summary>
        /// The text goes in as a BSTR. A null string arrives as a null BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void SetFormulaText([In, MarshalAs(UnmanagedType.BStr)] string newText);
    }

    /// <summary>
    /// Dual interface implemented by ParameterFieldControllerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("69583AF8-87FD-4096-A738-8216B8E87217")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRParameterFieldController
    {
        /// <summary>
        /// Add is typed as ParameterField, while Remove and Modify take the existing field as a
        /// VARIANT, so their arguments are not checked at compile time.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        int Add([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ParameterField ParameterField);

        /// <summary>
        /// ParameterField is VARIANT-typed, so the compiler accepts any value here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        void Remove([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ParameterField);

        /// <summary>
        /// Old field as a VARIANT, new field as a typed interface, the same pattern as the
        /// custom-function Modify.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        void Modify([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object OldParameterField, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ParameterField NewParameterField);

        /// <summary>
        /// The enum crosses as its underlying integer, and the result as VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(4)]
        bool IsValidType([System.Runtime.InteropServices.In] CrystalReportsDataDefModelLib.CrFieldValueTypeEnum FieldValueType);

        /// <summary>
        /// TypeLibFunc 64 is the FHidden flag. Omitting pPromptProperties sends a null interface
        /// pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(50)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.Fields GetPromptParameterFields([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.PropertyBag pPromptProperties=null);

        /// <summary>
        /// Takes a Values collection, where SetCurrentValue takes one VARIANT. Both identify the
        /// field by report name and field name, in that order.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(51)]
        void SetCurrentValues([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ReportName, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ParameterFieldName, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.Values Values);

        /// <summary>
        /// Hidden; takes no arguments and returns a Fields collection.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(52)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.Fields GetSubreportParameterFields();

        /// <summary>
        /// Takes a single VARIANT-typed Value, so any value compiles. ReportName and fieldName keep
        /// the same order as in SetCurrentValues.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(53)]
        void SetCurrentValue([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ReportName, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string fieldName, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Value);
    }

    /// <summary>
    /// Dual interface implemented by PrintOutputControllerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("8071DFC4-4245-488E-8DF9-B421A1446329")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRPrintOutputController
    {
        /// <summary>
        /// The attribute order varies between members but does not matter; only the order in which
        /// members are declared sets the vtable slots.
        /// </summary>
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void Advise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Unadvise has the same argument and hidden flag as Advise.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Unadvise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Omitting Reserved sends 0. The exported data comes back as a ByteArray interface, not as
        /// a managed byte[].
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ByteArray Export([In()] CrReportExportFormatEnum exportFormat, [In()] int Reserved = 0);

        /// <summary>
        /// Returns the PrintOptions object as a wrapped interface.
        /// </summary>
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        PrintOptions GetPrintOptions();

        /// <summary>
        /// Takes a whole PrintOptions object, as opposed to the single-value Modify members that
        /// follow.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ModifyPrintOptions([In()] [MarshalAs(UnmanagedType.Interface)] PrintOptions newVal);

        /// <summary>
        /// Margins are positional in the order left, right, top, bottom. All are ints, so passing
        /// them in another order compiles and sets the wrong edges.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void ModifyPageMargins([In()] int left, [In()] int right, [In()] int top, [In()] int bottom);

        /// <summary>
        /// The printer name goes as a BSTR.
        /// </summary>
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ModifyPrinterName([In()] [MarshalAs(UnmanagedType.BStr)] string newVal);

        /// <summary>
        /// The orientation enum is passed as its underlying integer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        void ModifyPaperOrientation([In()] CrPaperOrientationEnum newVal);

        /// <summary>
        /// Takes an ExportOptions object in place of Export's format enum, and returns the same
        /// ByteArray type.
        /// </summary>
        [DispId(12)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        ByteArray ExportEx([In()] [MarshalAs(UnmanagedType.Interface)] ExportOptions exportOptions);

        /// <summary>
        /// Callers may omit options, which sends a null interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        void PrintReport([In()] [MarshalAs(UnmanagedType.Interface)] PrintReportOptions options = null);

        /// <summary>
        /// Height comes before width, and both are plain ints, so swapping them compiles.
        /// </summary>
        [DispId(14)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ModifyUserPaperSize([In()] int height, [In()] int width);

        /// <summary>
        /// Returns an untyped System.Array for the given printer, so element types are known only
        /// at run time.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(15)]
        System.Array GetAvailableBins([In()] [MarshalAs(UnmanagedType.BStr)] string pPrinterName);

        /// <summary>
        /// Same argument as GetAvailableBins and likewise returns an untyped System.Array.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        System.Array GetAvailableBinNames([In()] [MarshalAs(UnmanagedType.BStr)] string pPrinterName);

        /// <summary>
        /// Takes no arguments and returns an XMLExportFormats interface.
        /// </summary>
        [DispId(17)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        XMLExportFormats GetSavedXMLExportFormats();

        /// <summary>
        /// The enum picks which margin formula is set, and the ConditionFormula goes as an
        /// interface pointer.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetPageMarginFormula([In()] CrPageMarginConditionFormulaTypeEnum pageMarginConditionFormulaType, [In()] [MarshalAs(UnmanagedType.Interface)] ConditionFormula newPageMarginConditionFormula);
    }

    /// <summary>
    /// Dual interface implemented by PrintReportOptionsClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("2884BD24-CED2-47DC-8A86-ECBAD423D3D3")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRPrintReportOptions
    {
        /// <summary>
        /// reserved2 and reserved3 are declared first, so they take the first two vtable slots
        /// after IDispatch. Deleting them would move every later member onto the wrong slot.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(0x60020002)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void reserved2();

        /// <summary>
        /// Hidden with no arguments, like reserved2. Its presence keeps the later members in place.
        /// </summary>
        [DispId(0x60020003)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        void reserved3();

        /// <summary>
        /// Returns the number of page ranges as an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        int GetPrinterPageRangeCount();

        /// <summary>
        /// rangeStart and rangeEnd are out parameters that the COM object writes. C# callers must
        /// supply variables, and they hold the range once the call returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        void GetNthPrinterPageRange([In()] int idx, out int rangeStart, out int rangeEnd);

        /// <summary>
        /// Start comes first and end second, as in GetNthPrinterPageRange.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        void AddPrinterPageRange([In()] int rangeStart, [In()] int rangeEnd);

        /// <summary>
        /// Removes by idx, the same kind of index GetNthPrinterPageRange takes.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        void RemoveNthPrinterPageRange([In()] int idx);

        /// <summary>
        /// Takes no arguments.
        /// </summary>
        [DispId(13)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveAllPrinterPageRanges();
    }

    /// <summary>
    /// Dual interface implemented by ReportAreaControllerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("DFFC01F4-5D19-4F6B-AE36-8EDA15C09F49")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRReportAreaController
    {
        /// <summary>
        /// The only member of this interface. The property is chosen by enum and its value passed
        /// as a VARIANT, so the compiler cannot check that the value suits the chosen property.
        /// </summary>
        [DispId(0x1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetProperty([In()] [MarshalAs(UnmanagedType.Interface)] ISCRArea Area, [In()] CrReportAreaPropertyEnum Property, [In()] [MarshalAs(UnmanagedType.Struct)] object PropertyValue);
    }

    /// <summary>
    /// Dual interface implemented by ReportDefControllerClass and ReportDefControllerDummyClass;
    /// its members are the ones both coclasses declare, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("03931977-61D1-4F29-A68B-B437B4B83D89")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRReportDefController
    {
        /// <summary>
        /// The first seven members share names and DispIds with ISCRReportDefController2. The two
        /// interfaces have different GUIDs, so casting a wrapper from one to the other succeeds
        /// only if the COM object answers QueryInterface for both.
        /// </summary>
        [DispId(2)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Advise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Hidden, with the same IUnknown argument as Advise.
        /// </summary>
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Unadvise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// The chart object goes in as an interface pointer.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);

        /// <summary>
        /// Removes the chart object given by reference.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);

        /// <summary>
        /// Old object first, new object second. Both have the same type, so a swap compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        void ModifyChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject OldChartObject, [In()] [MarshalAs(UnmanagedType.Interface)] ChartObject NewChartObject);

        /// <summary>
        /// Returns the chart objects as a ReportObjects collection wrapper.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ReportObjects QueryChartObjects();

        /// <summary>
        /// The style enum is passed as its underlying integer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(19)]
        void ApplyReportStyle([In()] CrReportStyleEnum ReportStyle);
    }

    /// <summary>
    /// Dual interface implemented by ReportDefController2Class; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("DFBAB58A-47BE-4FEE-AF51-44A8C8E95610")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRReportDefController2
    {
        /// <summary>
        /// Same first members and DispIds as ISCRReportDefController. Here they are followed by the
        /// two transaction calls.
        /// </summary>
        [DispId(2)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Advise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Hidden, with the IUnknown argument used by Advise.
        /// </summary>
        [DispId(3)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Unadvise([In()] [MarshalAs(UnmanagedType.IUnknown)] object pVal);

        /// <summary>
        /// Same signature and DispId 15 as in ISCRReportDefController.
        /// </summary>
        [DispId(15)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);

        /// <summary>
        /// Same as the RemoveChartObject of the first report-definition interface.
        /// </summary>
        [DispId(16)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void RemoveChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject ChartObject);

        /// <summary>
        /// Old chart object first, new one second.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        void ModifyChartObject([In()] [MarshalAs(UnmanagedType.Interface)] ChartObject OldChartObject, [In()] [MarshalAs(UnmanagedType.Interface)] ChartObject NewChartObject);

        /// <summary>
        /// Returns a ReportObjects wrapper, as before.
        /// </summary>
        [DispId(18)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ReportObjects QueryChartObjects();

        /// <summary>
        /// Same as in ISCRReportDefController.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(19)]
        void ApplyReportStyle([In()] CrReportStyleEnum ReportStyle);

        /// <summary>
        /// DispId 7 follows ids 15 to 19 in declaration order, and the vtable follows declaration
        /// order. BeginTransaction's slot is therefore after ApplyReportStyle.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [DispId(7)]
        void BeginTransaction();

        /// <summary>
        /// The last vtable member of this interface, hidden like BeginTransaction.
        /// </summary>
        [DispId(8)]
        [TypeLibFunc(TypeLibFuncFlags.FHidden)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void EndTransaction();
    }

    /// <summary>
    /// Dual interface implemented by ReportObjectControllerClass; its members are the
    /// ones the coclass declares, with their dispatch ids.
    /// </summary>
    [ComImport]
    [Guid("DBBF82D4-5E4F-4D16-8F04-2E3FA94991A2")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [TypeLibType(TypeLibTypeFlags.FDispatchable | TypeLibTypeFlags.FDual)]
    public interface ISCRReportObjectController
    {
        /// <summary>
        /// Omitting nIndex sends -1, a value fixed in each caller at compile time. The object and
        /// its Section both go as interface pointers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void Add([In()] [MarshalAs(UnmanagedType.Interface)] ISCRReportObject ReportObject, [In()] [MarshalAs(UnmanagedType.Interface)] Section Section, [In()] int nIndex = -1);

        /// <summary>
        /// Removes the object given by reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void Remove([In()] [MarshalAs(UnmanagedType.Interface)] ISCRReportObject ReportObject);

        /// <summary>
        /// Old object first, new object second. Both have the same type, so a swap compiles.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void Modify([In()] [MarshalAs(UnmanagedType.Interface)] ISCRReportObject OldObject, [In()] [MarshalAs(UnmanagedType.Interface)] ISCRReportObject NewObject);

        /// <summary>
        /// Returns every report object as a ReportObjects wrapper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        ReportObjects GetAllReportObjects();

        /// <summary>
        /// The kind enum is passed as its underlying integer.
        /// </summary>
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        ReportObjects GetReportObjectsByKind([In()] CrReportObjectKindEnum nObjectKind);

        /// <summary>
        /// Only the field name is required. An omitted headingText is sent as the declared
        /// empty-string default.
        /// </summary>
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddByName([In()] [MarshalAs(UnmanagedType.BStr)] string fieldName, [In()] [MarshalAs(UnmanagedType.BStr)] string headingText = "");

        /// <summary>
        /// The file path goes as a BSTR, and left and top as plain ints, after the Section. The new
        /// PictureObject comes back as a wrapped interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(7)]
        PictureObject ImportPicture([In()] [MarshalAs(UnmanagedType.BStr)] string filePath, [In()] [MarshalAs(UnmanagedType.Interface)] Section Section, [In()] int left, [In()] int top);
    }
}
