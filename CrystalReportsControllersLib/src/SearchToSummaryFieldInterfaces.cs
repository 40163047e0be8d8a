/*
 * Declares managed views of COM interfaces and one COM class so .NET code can drive
 * report-controller objects that live in a native COM server. Every type carries ComImport and a
 * Guid, so the runtime builds a runtime-callable wrapper that finds the native object by that
 * identifier and forwards each call, and no member has a managed body. Arguments leave as COM
 * interface pointers, BSTRs or VARIANTs according to their MarshalAs attributes, and because no
 * member uses PreserveSig, a failing HRESULT from the server is raised as a .NET exception.
 * Declaration order fixes each member's vtable slot and DispId fixes late-bound dispatch, so both
 * must match the server's type library.
 */
namespace CrystalReportsControllersLib {
    /// <summary>
    /// TypeLibType 4096 is TypeLibTypeFlags.FDispatchable, and with no InterfaceType attribute the
    /// runtime treats this interface as dual; its members carry no DispId, so early-bound calls
    /// depend only on the order in which they are declared.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("CF0707E9-EC5B-44F9-9F8A-9C39E5ACBFA2")]
    [System.Runtime.InteropServices.TypeLibType((short)4096)]
    public interface ISCRSearchResultCursor : CrystalReportsDataDefModelLib.ISCRCursor {
        /// <summary>
        /// Takes no arguments and returns nothing, so the only feedback on failure is the exception
        /// produced from the server's HRESULT.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveFirst();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveLast();
        
        /// <summary>
        /// The bool travels back through the COM retval parameter as a VARIANT_BOOL, and the
        /// marshaler converts it to true or false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool MoveNext();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        bool MovePrevious();
        
        /// <summary>
        /// Both arguments are plain ints passed by value; reserved defaults to 0, so a call written
        /// as MoveTo(5) is sent to the server as MoveTo(5, 0).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void MoveTo([System.Runtime.InteropServices.In] int Index, [System.Runtime.InteropServices.In] int reserved=0);
        
        /// <summary>
        /// TypeLibFunc 64 is TypeLibFuncFlags.FHidden, which hides the member from type-library
        /// browsers but still lets C# call it through this interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void AddNew();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void Delete();
        
        /// <summary>
        /// Hidden placeholders from reserved10 down to reserved1, each occupying one vtable entry;
        /// their count and order must stay as declared so that this interface's layout matches the
        /// native one.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved10();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved9();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved8();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved7();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved6();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved5();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved4();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved3();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved2();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved1();
    }

    /// <summary>
    /// TypeLibType 4176 combines FDispatchable, FDual and FHidden, so the interface is dual but
    /// hidden from browsers.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("9ECFDA10-2CED-11D4-9E06-00902741EE80")]
    [System.Runtime.InteropServices.TypeLibType((short)4176)]
    public interface ISCRSearchResultValueGrid {
        /// <summary>
        /// On a dual interface, early-bound C# calls go through the vtable, while late-bound
        /// callers reach this method by DispId 32, so that number must match the server's.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(32)]
        void Clear();
    }

    /// <summary>
    /// TypeLibType 4160 is FDispatchable plus FDual; each member's DispId is the number the server
    /// dispatches on for late-bound calls.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("607DC483-DB93-40CF-9678-AD5861387465")]
    [System.Runtime.InteropServices.TypeLibType((short)4160)]
    public interface ISCRSortController {
        /// <summary>
        /// The position arrives as a plain int and the sort as a COM interface pointer; the int
        /// result is whatever the server returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        int Add([System.Runtime.InteropServices.In] int IndexToAdd, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRSort Sort);
        
        /// <summary>
        /// UnmanagedType.Struct sends the argument as a VARIANT, so any value the marshaler can
        /// wrap goes through and the server decides how to match it; for example, a boxed int
        /// becomes VT_I4 and a COM object becomes VT_DISPATCH or VT_UNKNOWN.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        void Remove([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Sort);
        
        /// <summary>
        /// The sort is identified by a VARIANT, as in Remove, while the target position is a plain
        /// int.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        void Move([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Sort, [System.Runtime.InteropServices.In] int IndexToMoveTo);
        
        /// <summary>
        /// The existing sort goes by VARIANT but its replacement must be a real ISCRSort interface
        /// pointer, so the two arguments are not interchangeable.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(4)]
        void Modify([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object OldSort, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRSort NewSort);
        
        /// <summary>
        /// Takes a general ISCRField, while CanTopNSortOn takes only a SummaryField; the bool comes
        /// back through the retval parameter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(5)]
        bool CanSortOn([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(6)]
        bool CanTopNSortOn([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.SummaryField SummaryField);
        
        /// <summary>
        /// The return value is marshaled as an interface, so a null interface pointer from the
        /// server reaches C# as null, and callers should check for that before use.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(8)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        CrystalReportsDataDefModelLib.ISCRSort FindSort([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);
        
        /// <summary>
        /// The enum is passed as its underlying integer value, so the numbering of
        /// CrSortDirectionEnum must agree with the server's definition.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(9)]
        void ModifySortDirection([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Sort, [System.Runtime.InteropServices.In] CrystalReportsDataDefModelLib.CrSortDirectionEnum nDirection);
    }

    /// <summary>
    /// Dual, dispatchable interface whose visible member is ModifyReportOptions; the other nine
    /// members are hidden placeholders.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType((short)4160)]
    [System.Runtime.InteropServices.Guid("53AB8A82-8CB8-4E6E-A57B-F25C270E535A")]
    public interface ISCRSubreportClientDocument {
        /// <summary>
        /// Declared first, so it holds the first slot; removing or moving it would shift
        /// ModifyReportOptions into the wrong vtable entry for early-bound calls.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743817)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void Reserved();

        /// <summary>
        /// The new options are sent as a COM interface pointer; late-bound callers reach this
        /// member by DispId 28.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(28)]
        void ModifyReportOptions([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsReportDefModelLib.ReportOptions newOptions);
        
        /// <summary>
        /// Hidden placeholders reserved9 down to reserved1; each keeps one vtable entry and its own
        /// DispId, so their order must stay as declared.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743822)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved9();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743823)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved8();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743824)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved7();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743825)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved6();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743826)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved5();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743827)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved4();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743828)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved3();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743829)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved2();
        
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610743830)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        void reserved1();
    }

    /// <summary>
    /// TypeLibType 528 is FRestricted plus FHidden, and InterfaceType 1 is InterfaceIsIUnknown, so
    /// the interface has no IDispatch side and can be called only through its vtable, which is why
    /// its members carry no DispId.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("1208EFD2-37EC-47CA-A199-937139C5549F")]
    [System.Runtime.InteropServices.TypeLibType((short)528)]
    [System.Runtime.InteropServices.InterfaceType((short)1)]
    public interface ISCRSubreportControllerInternal {
        /// <summary>
        /// With no DispId to fall back on, the order of refreshAll and then releaseAll alone fixes
        /// which native slot each call reaches.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void refreshAll();
        
        /// <summary>
        /// Parameterless; as with refreshAll, a failing HRESULT surfaces as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void releaseAll();
    }

    /// <summary>
    /// Dual, dispatchable interface for adding, removing, replacing and checking summary fields.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("E0BE97E3-1117-4067-93EE-FBFC94510C20")]
    [System.Runtime.InteropServices.TypeLibType((short)4160)]
    public interface ISCRSummaryFieldController {
        /// <summary>
        /// The insertion position is a plain int and the summary as an interface pointer; the int
        /// result is whatever the server returns.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        int Add([System.Runtime.InteropServices.In] int IndexToAdd, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.SummaryField SummaryField);
        
        /// <summary>
        /// The summary to remove travels as a VARIANT, so the server, not the marshaler, decides
        /// how to identify it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        void Remove([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object SummaryField);
        
        /// <summary>
        /// As with ISCRSortController.Modify, the old summary goes by VARIANT and the new one must
        /// be a SummaryField interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        void ModifySummaryField([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object OldSummaryField, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.SummaryField NewSummaryField);
        
        /// <summary>
        /// Checks a general ISCRField, whereas CanEditSummaryField takes an existing SummaryField.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(4)]
        bool CanSummarizeOn([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ISCRField Field);
        
        /// <summary>
        /// Hidden through TypeLibFunc 64 but still callable; the bool comes back through the retval
        /// parameter.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(6)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        bool CanEditSummaryField([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.SummaryField SummaryField);
    }

    /// <summary>
    /// ClassInterface 0 is ClassInterfaceType.None, so no class interface is generated and callers
    /// use the two implemented interfaces; the Guid is the CLSID, so new
    /// ParameterFieldControllerClass() asks COM to create the native object, and every extern
    /// virtual member forwards to it.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.ClassInterface((short)0)]
    [System.Runtime.InteropServices.Guid("C021B08F-F733-42A9-8195-B7C059E2CC06")]
    public class ParameterFieldControllerClass : ISCRParameterFieldController, ParameterFieldController {
        /// <summary>
        /// The parameter field is sent as an interface pointer and the server's int result is
        /// returned unchanged.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        public virtual extern int Add([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ParameterField ParameterField);
        
        /// <summary>
        /// The field to remove is passed as a VARIANT, as in the controllers' Remove methods.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        public virtual extern void Remove([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object ParameterField);
        
        /// <summary>
        /// The old field is identified by a VARIANT and its replacement is passed as an interface
        /// pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        public virtual extern void Modify([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object OldParameterField, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.ParameterField NewParameterField);
        
        /// <summary>
        /// The enum goes as its underlying integer, so its numbering must agree with the server's.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(4)]
        public virtual extern bool IsValidType([System.Runtime.InteropServices.In] CrystalReportsDataDefModelLib.CrFieldValueTypeEnum FieldValueType);
        
        /// <summary>
        /// Hidden member; pPromptProperties defaults to null, so omitting it sends a null interface
        /// pointer, and the returned Fields collection arrives as an interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(50)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CrystalReportsDataDefModelLib.Fields GetPromptParameterFields([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.PropertyBag pPromptProperties=null);
        
        /// <summary>
        /// Both names are marshaled as BSTRs, with a C# null becoming a null BSTR, and the Values
        /// collection is passed as an interface pointer.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(51)]
        public virtual extern void SetCurrentValues([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ReportName, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ParameterFieldName, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] CrystalReportsDataDefModelLib.Values Values);
        
        /// <summary>
        /// Hidden, parameterless member whose Fields result is marshaled back as an interface.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(52)]
        [System.Runtime.InteropServices.TypeLibFunc((short)64)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
        public virtual extern CrystalReportsDataDefModelLib.Fields GetSubreportParameterFields();
        
        /// <summary>
        /// Unlike SetCurrentValues, this sends a single value as a VARIANT; for example, a C#
        /// string becomes VT_BSTR, a double VT_R8 and a DateTime VT_DATE.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(53)]
        public virtual extern void SetCurrentValue([System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string ReportName, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string fieldName, [System.Runtime.InteropServices.In] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object Value);
    }
}
