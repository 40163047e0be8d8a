/*
 * Declares the COM interop contracts for the events the report controllers raise. For each
 * controller there is a dispatch-only source interface, whose members the COM side calls through
 * IDispatch::Invoke by dispatch id. Each source interface is paired with a managed companion
 * interface whose add/remove methods attach and detach delegates. The ComEventInterface attribute
 * on each companion ties it to its source interface and to the provider type that does the
 * connection-point work, so a subscriber deals only with delegates. Incoming calls are matched by
 * the DispId on each member, not by name or declaration order, and the connection is found through
 * the Guid, so both must stay exactly as declared for events to arrive.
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
    /// Managed view of _ISCRConnectionDirManagerEvents: one add/remove pair per event,
    /// implemented by _ISCRConnectionDirManagerEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRConnectionDirManagerEvents), typeof(_ISCRConnectionDirManagerEvents_EventProvider))]
    public interface _ISCRConnectionDirManagerEvents_Event
    {
        /// <summary>
        /// Adding a handler is routed through the provider type named in the ComEventInterface
        /// attribute rather than straight to the COM object. The delegate type fixes the signature
        /// the handler must match.
        /// </summary>
        void add_OnDirectoryStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryStructureChangedEventHandler fpTargetMethod);

        void remove_OnDirectoryStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryStructureChangedEventHandler fpTargetMethod);

        void add_OnDirectoryItemStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryItemStructureChangedEventHandler fpTargetMethod);

        void remove_OnDirectoryItemStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryItemStructureChangedEventHandler fpTargetMethod);

        /// <summary>
        /// Each pair has its own named delegate type, so passing a delegate of one event's type to
        /// another event's add or remove method does not compile.
        /// </summary>
        void add_OnConnectionDirectoryFetched(_ISCRConnectionDirManagerEvents_OnConnectionDirectoryFetchedEventHandler fpTargetMethod);

        void remove_OnConnectionDirectoryFetched(_ISCRConnectionDirManagerEvents_OnConnectionDirectoryFetchedEventHandler fpTargetMethod);

        void add_OnDirectoryItemChildrenFetched(_ISCRConnectionDirManagerEvents_OnDirectoryItemChildrenFetchedEventHandler fpTargetMethod);

        void remove_OnDirectoryItemChildrenFetched(_ISCRConnectionDirManagerEvents_OnDirectoryItemChildrenFetchedEventHandler fpTargetMethod);

        void add_OnTableFieldsFetched(_ISCRConnectionDirManagerEvents_OnTableFieldsFetchedEventHandler fpTargetMethod);

        void remove_OnTableFieldsFetched(_ISCRConnectionDirManagerEvents_OnTableFieldsFetchedEventHandler fpTargetMethod);

        void add_OnTablesFetched(_ISCRConnectionDirManagerEvents_OnTablesFetchedEventHandler fpTargetMethod);

        void remove_OnTablesFetched(_ISCRConnectionDirManagerEvents_OnTablesFetchedEventHandler fpTargetMethod);
    }

    /// <summary>
    /// Outgoing event interface. The IID is the one _ISCRCubeDefControllerEvents_EventProvider.Init
    /// looks up; the methods are the ones _ISCRCubeDefControllerEvents_SinkHelper implements,
    /// with the dispatch ids of DISPID_ISCRCubeDefControllerEventsEnum.
    /// </summary>
    [ComImport]
    [Guid("7B2A9270-B7E6-11D3-9DCF-00902741EE80")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISCRCubeDefControllerEvents
    {
        /// <summary>
        /// InternalCall marks a declaration with no managed body. When the COM source raises this
        /// event, the call arrives through IDispatch::Invoke with dispatch id 1 and is routed to
        /// the implementing method that carries DispId(1).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnChanged(CrCubeDefTypeEnum a, int b, object c);

        /// <summary>
        /// Takes the same three arguments as OnChanged: an enum value, an int and an object
        /// marshaled as a VARIANT. Only the dispatch id, 2, tells the two members apart on the COM
        /// side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnAdded(CrCubeDefTypeEnum a, int b, object c);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void OnRemoved(CrCubeDefTypeEnum a, int b, object c);

        /// <summary>
        /// Before the -ing members, this is the only member with two int arguments, b and c, ahead
        /// of the object. The runtime maps dispatch arguments by position, so this order must match
        /// the order the source passes them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void OnMoved(CrCubeDefTypeEnum a, int b, int c, object d);

        /// <summary>
        /// d and e are by reference, so they travel as VT_BYREF variants and whatever a handler
        /// assigns to them is written back to the caller when the call returns. OnChanged, OnAdded,
        /// OnRemoved and OnMoved have no such parameters, so only the -ing members can hand values
        /// back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void OnChanging(CrCubeDefTypeEnum a, int b, object c, ref int d, ref object e);

        /// <summary>
        /// Same shape as OnChanging, under dispatch id 6. Keep both by-reference parameters as ref:
        /// dropping ref changes the expected variant type, and assignments would no longer reach
        /// the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void OnAdding(CrCubeDefTypeEnum a, int b, object c, ref int d, ref object e);

        /// <summary>
        /// Dispatch id 7, with the same argument list as OnAdding and OnChanging.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void OnRemoving(CrCubeDefTypeEnum a, int b, object c, ref int d, ref object e);

        /// <summary>
        /// The longest argument list in this interface: OnMoved's four arguments plus by-reference
        /// e and f. Dispatch ids 1 through 8 are contiguous here, one per member. Routing is by id,
        /// so reordering the members changes nothing, but renumbering them would.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        void OnMoving(CrCubeDefTypeEnum a, int b, int c, object d, ref int e, ref object f);
    }

    /// <summary>
    /// Managed view of _ISCRCubeDefControllerEvents: one add/remove pair per event,
    /// implemented by _ISCRCubeDefControllerEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRCubeDefControllerEvents), typeof(_ISCRCubeDefControllerEvents_EventProvider))]
    public interface _ISCRCubeDefControllerEvents_Event
    {
        /// <summary>
        /// Corresponds to OnChanged (dispatch id 1) on the source interface. The delegate type is
        /// the managed counterpart of that member's signature.
        /// </summary>
        void add_OnChanged(_ISCRCubeDefControllerEvents_OnChangedEventHandler handler);

        /// <summary>
        /// Counterpart of add_OnChanged and takes the same delegate type, so a handler can be
        /// detached with the instance that was attached.
        /// </summary>
        void remove_OnChanged(_ISCRCubeDefControllerEvents_OnChangedEventHandler handler);

        void add_OnAdded(_ISCRCubeDefControllerEvents_OnAddedEventHandler handler);

        void remove_OnAdded(_ISCRCubeDefControllerEvents_OnAddedEventHandler handler);

        void add_OnRemoved(_ISCRCubeDefControllerEvents_OnRemovedEventHandler handler);

        void remove_OnRemoved(_ISCRCubeDefControllerEvents_OnRemovedEventHandler handler);

        void add_OnMoved(_ISCRCubeDefControllerEvents_OnMovedEventHandler handler);

        void remove_OnMoved(_ISCRCubeDefControllerEvents_OnMovedEventHandler handler);

        /// <summary>
        /// Corresponds to OnChanging, dispatch id 5. It is one of the four source members whose
        /// last two arguments are by reference.
        /// </summary>
        void add_OnChanging(_ISCRCubeDefControllerEvents_OnChangingEventHandler handler);

        void remove_OnChanging(_ISCRCubeDefControllerEvents_OnChangingEventHandler handler);

        void add_OnAdding(_ISCRCubeDefControllerEvents_OnAddingEventHandler handler);

        void remove_OnAdding(_ISCRCubeDefControllerEvents_OnAddingEventHandler handler);

        void add_OnRemoving(_ISCRCubeDefControllerEvents_OnRemovingEventHandler handler);

        void remove_OnRemoving(_ISCRCubeDefControllerEvents_OnRemovingEventHandler handler);

        /// <summary>
        /// Corresponds to OnMoving, dispatch id 8, which is the only source member here with six
        /// arguments.
        /// </summary>
        void add_OnMoving(_ISCRCubeDefControllerEvents_OnMovingEventHandler handler);

        void remove_OnMoving(_ISCRCubeDefControllerEvents_OnMovingEventHandler handler);
    }

    /// <summary>
    /// Outgoing event interface. The IID is the one _ISCRCustomFunctionControllerEvents_EventProvider.Init
    /// looks up; the methods are the ones _ISCRCustomFunctionControllerEvents_SinkHelper implements,
    /// with the dispatch ids of DISPID_ISCRCustomFunctionControllerEventsEnum.
    /// </summary>
    [ComImport]
    [Guid("3D68703C-A371-4CF2-81F6-B5EFE698252A")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISCRCustomFunctionControllerEvents
    {
        /// <summary>
        /// Unlike the cube and database interfaces, the first argument is a plain int rather than
        /// an enum, so any int value is accepted as it stands.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnChanged(int modifierType, int modifierIndex, object pModifierObject);

        /// <summary>
        /// cancel and pExtendedData are by reference, so a handler's assignments to them go back to
        /// the caller. OnChanged, dispatch id 1, has no such arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnChanging(int modifierType, int modifierIndex, object pModifierObject, ref int cancel, ref object pExtendedData);
    }

    /// <summary>
    /// Managed view of _ISCRCustomFunctionControllerEvents: one add/remove pair per event,
    /// implemented by _ISCRCustomFunctionControllerEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRCustomFunctionControllerEvents), typeof(_ISCRCustomFunctionControllerEvents_EventProvider))]
    public interface _ISCRCustomFunctionControllerEvents_Event
    {
        /// <summary>
        /// Two pairs only, matching the two source members at dispatch ids 1 and 2.
        /// </summary>
        void add_OnChanged(_ISCRCustomFunctionControllerEvents_OnChangedEventHandler handler);

        void remove_OnChanged(_ISCRCustomFunctionControllerEvents_OnChangedEventHandler handler);

        void add_OnChanging(_ISCRCustomFunctionControllerEvents_OnChangingEventHandler handler);

        void remove_OnChanging(_ISCRCustomFunctionControllerEvents_OnChangingEventHandler handler);
    }

    /// <summary>
    /// Outgoing event interface. The IID is the one _ISCRDatabaseControllerEvents_EventProvider.Init
    /// looks up; the methods are the ones _ISCRDatabaseControllerEvents_SinkHelper implements,
    /// with the dispatch ids of DISPID_ISCRDatabaseControllerEventsEnum.
    /// </summary>
    [ComImport]
    [Guid("495C7270-EF67-4DE4-BDE9-C9B7CA3A63A8")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISCRDatabaseControllerEvents
    {
        /// <summary>
        /// Takes CrDatabaseTypeEnum where the cube interface takes CrCubeDefTypeEnum. An enum
        /// marshals as its underlying integer, so a value outside the declared members still
        /// arrives unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnChanged(CrDatabaseTypeEnum a, int b, object c);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnAdded(CrDatabaseTypeEnum a, int b, object c);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void OnRemoved(CrDatabaseTypeEnum a, int b, object c);

        /// <summary>
        /// Dispatch id 5 follows 3 because no member here has id 4 or 8. The ids run 1 to 3, 5 to 7
        /// and 9 to 13, and must be kept as declared for the source's Invoke calls to land on the
        /// right member.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void OnChanging(CrDatabaseTypeEnum a, int b, object c, ref int d, ref object e);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void OnAdding(CrDatabaseTypeEnum a, int b, object c, ref int d, ref object e);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void OnRemoving(CrDatabaseTypeEnum a, int b, object c, ref int d, ref object e);

        /// <summary>
        /// No arguments. OnBeginTransaction and OnEndTransaction, ids 9 and 10, are the only
        /// parameterless members in this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void OnBeginTransaction();

        /// <summary>
        /// Pairs with OnBeginTransaction only by name; nothing in these declarations ties the two
        /// calls together or fixes their order.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        void OnEndTransaction();

        /// <summary>
        /// Adds two string arguments, d and e, after the usual enum, int and object. Strings
        /// marshal as BSTR, and a null BSTR arrives as a null reference.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(11)]
        void OnAliasChanged(CrDatabaseTypeEnum a, int b, object c, string d, string e);

        /// <summary>
        /// Starts with two strings instead of the enum and index used by the other change members,
        /// followed by the object and the by-reference pair d and e.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(12)]
        void OnDataSourceChanging(string a, string b, object c, ref int d, ref object e);

        /// <summary>
        /// Dispatch id 13, the highest in this interface. It takes the same first three arguments
        /// as OnDataSourceChanging, without the by-reference pair.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(13)]
        void OnDataSourceChanged(string a, string b, object c);
    }

    /// <summary>
    /// Managed view of _ISCRDatabaseControllerEvents: one add/remove pair per event,
    /// implemented by _ISCRDatabaseControllerEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRDatabaseControllerEvents), typeof(_ISCRDatabaseControllerEvents_EventProvider))]
    public interface _ISCRDatabaseControllerEvents_Event
    {
        /// <summary>
        /// Eleven pairs, declared in the same order as the eleven source members. Dispatch ids
        /// appear only on the source members, not here.
        /// </summary>
        void add_OnChanged(_ISCRDatabaseControllerEvents_OnChangedEventHandler handler);

        void remove_OnChanged(_ISCRDatabaseControllerEvents_OnChangedEventHandler handler);

        void add_OnAdded(_ISCRDatabaseControllerEvents_OnAddedEventHandler handler);

        void remove_OnAdded(_ISCRDatabaseControllerEvents_OnAddedEventHandler handler);

        void add_OnRemoved(_ISCRDatabaseControllerEvents_OnRemovedEventHandler handler);

        void remove_OnRemoved(_ISCRDatabaseControllerEvents_OnRemovedEventHandler handler);

        void add_OnChanging(_ISCRDatabaseControllerEvents_OnChangingEventHandler handler);

        void remove_OnChanging(_ISCRDatabaseControllerEvents_OnChangingEventHandler handler);

        void add_OnAdding(_ISCRDatabaseControllerEvents_OnAddingEventHandler handler);

        void remove_OnAdding(_ISCRDatabaseControllerEvents_OnAddingEventHandler handler);

        void add_OnRemoving(_ISCRDatabaseControllerEvents_OnRemovingEventHandler handler);

        void remove_OnRemoving(_ISCRDatabaseControllerEvents_OnRemovingEventHandler handler);

        /// <summary>
        /// Corresponds to the parameterless OnBeginTransaction, dispatch id 9.
        /// </summary>
        void add_OnBeginTransaction(_ISCRDatabaseControllerEvents_OnBeginTransactionEventHandler handler);

        void remove_OnBeginTransaction(_ISCRDatabaseControllerEvents_OnBeginTransactionEventHandler handler);

        void add_OnEndTransaction(_ISCRDatabaseControllerEvents_OnEndTransactionEventHandler handler);

        void remove_OnEndTransaction(_ISCRDatabaseControllerEvents_OnEndTransactionEventHandler handler);

        void add_OnAliasChanged(_ISCRDatabaseControllerEvents_OnAliasChangedEventHandler handler);

        void remove_OnAliasChanged(_ISCRDatabaseControllerEvents_OnAliasChangedEventHandler handler);

        /// <summary>
        /// Corresponds to OnDataSourceChanging, dispatch id 12, which comes just before
        /// OnDataSourceChanged (id 13) in both id and declaration order.
        /// </summary>
        void add_OnDataSourceChanging(_ISCRDatabaseControllerEvents_OnDataSourceChangingEventHandler handler);

        void remove_OnDataSourceChanging(_ISCRDatabaseControllerEvents_OnDataSourceChangingEventHandler handler);

        void add_OnDataSourceChanged(_ISCRDatabaseControllerEvents_OnDataSourceChangedEventHandler handler);

        void remove_OnDataSourceChanged(_ISCRDatabaseControllerEvents_OnDataSourceChangedEventHandler handler);
    }

    /// <summary>
    /// Outgoing event interface. The IID is the one _ISCRDataDefControllerEvents_EventProvider.Init
    /// looks up; the methods are the ones _ISCRDataDefControllerEvents_SinkHelper implements,
    /// with the dispatch ids of DISPID_ISCRDataDefControllerEventsEnum.
    /// </summary>
    [ComImport]
    [Guid("8B4263B7-EB6F-4981-A407-9A570A9378AC")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISCRDataDefControllerEvents
    {
        /// <summary>
        /// Same shape as the cube interface's members, but with named parameters objectType, index
        /// and item. Here objectType is a CrDataDefTypeEnum.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnChanged(CrDataDefTypeEnum objectType, int index, object item);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnAdded(CrDataDefTypeEnum objectType, int index, object item);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void OnRemoved(CrDataDefTypeEnum objectType, int index, object item);

        /// <summary>
        /// fromIndex and toIndex are both plain ints, and the declaration places no range or order
        /// on them.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void OnMoved(CrDataDefTypeEnum objectType, int fromIndex, int toIndex, object item);

        /// <summary>
        /// status and data are by reference. Unlike the database interface, the ids here run 1 to
        /// 10 without gaps.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void OnChanging(CrDataDefTypeEnum objectType, int index, object item, ref int status, ref object data);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void OnAdding(CrDataDefTypeEnum objectType, int index, object item, ref int status, ref object data);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void OnRemoving(CrDataDefTypeEnum objectType, int index, object item, ref int status, ref object data);

        /// <summary>
        /// Six arguments including by-reference status and data, the longest list in this
        /// interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        void OnMoving(CrDataDefTypeEnum objectType, int fromIndex, int toIndex, object item, ref int status, ref object data);

        /// <summary>
        /// Parameterless, like OnEndTransaction at id 10.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void OnBeginTransaction();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        void OnEndTransaction();
    }

    /// <summary>
    /// Managed view of _ISCRDataDefControllerEvents: one add/remove pair per event,
    /// implemented by _ISCRDataDefControllerEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRDataDefControllerEvents), typeof(_ISCRDataDefControllerEvents_EventProvider))]
    public interface _ISCRDataDefControllerEvents_Event
    {
        /// <summary>
        /// Ten pairs, matching the ten source members. Each parameter is named after its event,
        /// which matters only to callers that use C# named arguments.
        /// </summary>
        void add_OnChanged(_ISCRDataDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        void remove_OnChanged(_ISCRDataDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        void add_OnAdded(_ISCRDataDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        void remove_OnAdded(_ISCRDataDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        void add_OnRemoved(_ISCRDataDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        void remove_OnRemoved(_ISCRDataDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        void add_OnMoved(_ISCRDataDefControllerEvents_OnMovedEventHandler _OnMovedDelegate);

        void remove_OnMoved(_ISCRDataDefControllerEvents_OnMovedEventHandler _OnMovedDelegate);

        void add_OnChanging(_ISCRDataDefControllerEvents_OnChangingEventHandler _OnChangingDelegate);

        void remove_OnChanging(_ISCRDataDefControllerEvents_OnChangingEventHandler _OnChangingDelegate);

        void add_OnAdding(_ISCRDataDefControllerEvents_OnAddingEventHandler _OnAddingDelegate);

        void remove_OnAdding(_ISCRDataDefControllerEvents_OnAddingEventHandler _OnAddingDelegate);

        void add_OnRemoving(_ISCRDataDefControllerEvents_OnRemovingEventHandler _OnRemovingDelegate);

        void remove_OnRemoving(_ISCRDataDefControllerEvents_OnRemovingEventHandler _OnRemovingDelegate);

        /// <summary>
        /// Corresponds to OnMoving, dispatch id 8, whose source member takes fromIndex and toIndex
        /// as separate ints.
        /// </summary>
        void add_OnMoving(_ISCRDataDefControllerEvents_OnMovingEventHandler _OnMovingDelegate);

        void remove_OnMoving(_ISCRDataDefControllerEvents_OnMovingEventHandler _OnMovingDelegate);

        void add_OnBeginTransaction(_ISCRDataDefControllerEvents_OnBeginTransactionEventHandler _OnBeginTransactionDelegate);

        void remove_OnBeginTransaction(_ISCRDataDefControllerEvents_OnBeginTransactionEventHandler _OnBeginTransactionDelegate);

        /// <summary>
        /// The last pair, corresponding to the parameterless OnEndTransaction, dispatch id 10.
        /// </summary>
        void add_OnEndTransaction(_ISCRDataDefControllerEvents_OnEndTransactionEventHandler _OnEndTransactionDelegate);

        void remove_OnEndTransaction(_ISCRDataDefControllerEvents_OnEndTransactionEventHandler _OnEndTransactionDelegate);
    }

    /// <summary>
    /// Outgoing event interface. The IID is the one _ISCRPrintOutputControllerEvents_EventProvider.Init
    /// looks up; the methods are the ones _ISCRPrintOutputControllerEvents_SinkHelper implements,
    /// with the dispatch ids of DISPID_ISCRPrintOutputControllerEventsEnum.
    /// </summary>
    [ComImport]
    [Guid("015D3D6A-0466-4399-9169-037F2D13D1ED")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISCRPrintOutputControllerEvents
    {
        /// <summary>
        /// A single object argument, marshaled as a VARIANT. There is no enum or index alongside
        /// it, so that object is all a handler receives.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnChanged(object a);

        /// <summary>
        /// b and c are by reference and go back to the caller when the handler returns; a is passed
        /// by value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnChanging(object a, ref int b, ref object c);
    }

    /// <summary>
    /// Managed view of _ISCRPrintOutputControllerEvents: one add/remove pair per event,
    /// implemented by _ISCRPrintOutputControllerEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRPrintOutputControllerEvents), typeof(_ISCRPrintOutputControllerEvents_EventProvider))]
    public interface _ISCRPrintOutputControllerEvents_Event
    {
        /// <summary>
        /// Parameters are named NewDelegate for add and RemovedDelegate for remove; the rowset
        /// companion interface uses the same names.
        /// </summary>
        void add_OnChanged(_ISCRPrintOutputControllerEvents_OnChangedEventHandler NewDelegate);

        void remove_OnChanged(_ISCRPrintOutputControllerEvents_OnChangedEventHandler RemovedDelegate);

        void add_OnChanging(_ISCRPrintOutputControllerEvents_OnChangingEventHandler NewDelegate);

        void remove_OnChanging(_ISCRPrintOutputControllerEvents_OnChangingEventHandler RemovedDelegate);
    }

    /// <summary>
    /// Outgoing event interface. The IID is the one _ISCRReportDefController2Events_EventProvider.Init
    /// looks up; the methods are the ones _ISCRReportDefController2Events_SinkHelper implements,
    /// with the dispatch ids of DISPID_ISCRReportDefController2EventsEnum.
    /// </summary>
    [ComImport]
    [Guid("F5EEF37D-8B02-4570-A998-617D86979A29")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISCRReportDefController2Events
    {
        /// <summary>
        /// Two arguments only: no int index follows the enum, unlike in the cube, database and
        /// data-definition interfaces.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnChanged(CrReportDefTypeEnum a, object b);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnAdded(CrReportDefTypeEnum a, object b);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void OnRemoved(CrReportDefTypeEnum a, object b);

        /// <summary>
        /// Dispatch id 4 belongs to OnChanging here, while in the cube and data-definition
        /// interfaces id 4 is OnMoved. Ids are local to each interface, so the same number names
        /// different members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void OnChanging(CrReportDefTypeEnum a, object b, ref int c, ref object d);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void OnAdding(CrReportDefTypeEnum a, object b, ref int c, ref object d);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void OnRemoving(CrReportDefTypeEnum a, object b, ref int c, ref object d);

        /// <summary>
        /// Ids 7 and 8 are the two parameterless transaction members in this interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void OnBeginTransaction();

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        void OnEndTransaction();
    }

    /// <summary>
    /// Managed view of _ISCRReportDefController2Events: one add/remove pair per event,
    /// implemented by _ISCRReportDefController2Events_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRReportDefController2Events), typeof(_ISCRReportDefController2Events_EventProvider))]
    public interface _ISCRReportDefController2Events_Event
    {
    }

    /// <summary>
    /// Outgoing event interface. The IID is the one _ISCRReportDefControllerEvents_EventProvider.Init
    /// looks up; the methods are the ones _ISCRReportDefControllerEvents_SinkHelper implements,
    /// with the dispatch ids of DISPID_ISCRReportDefControllerEventsEnum.
    /// </summary>
    [ComImport]
    [Guid("7B2A926B-B7E6-11D3-9DCF-00902741EE80")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISCRReportDefControllerEvents
    {
        /// <summary>
        /// Takes CaReportDefTypeEnum, not the CrReportDefTypeEnum used by
        /// _ISCRReportDefController2Events. The two enums are distinct types and cannot be
        /// exchanged without a cast.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnChanged(CaReportDefTypeEnum objectType, System.Object reportObject);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnAdded(CaReportDefTypeEnum objectType, System.Object reportObject);

        /// <summary>
        /// Adds a bool flag. Over IDispatch a bool marshals as VARIANT_BOOL by default, where true
        /// is -1 and false is 0.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void OnRemoved(CaReportDefTypeEnum objectType, System.Object reportObject, bool flag);

        /// <summary>
        /// left, top, width and height arrive as four separate ints. The declaration gives them no
        /// unit or range.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void OnObjectBoundChanged(CaReportDefTypeEnum objectType, System.Object reportObject, int left, int top, int width, int height);
    }

    /// <summary>
    /// Managed view of _ISCRReportDefControllerEvents: one add/remove pair per event,
    /// implemented by _ISCRReportDefControllerEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRReportDefControllerEvents), typeof(_ISCRReportDefControllerEvents_EventProvider))]
    public interface _ISCRReportDefControllerEvents_Event
    {
        /// <summary>
        /// Four pairs. None of the matching source members has by-reference arguments, so handlers
        /// here cannot hand a value back to the source.
        /// </summary>
        void add_OnChanged(_ISCRReportDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        void remove_OnChanged(_ISCRReportDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        void add_OnAdded(_ISCRReportDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        void remove_OnAdded(_ISCRReportDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        void add_OnRemoved(_ISCRReportDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        void remove_OnRemoved(_ISCRReportDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        /// <summary>
        /// Corresponds to OnObjectBoundChanged, dispatch id 4, whose six arguments are the longest
        /// list in this interface.
        /// </summary>
        void add_OnObjectBoundChanged(_ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler _OnObjectBoundChangedDelegate);

        void remove_OnObjectBoundChanged(_ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler _OnObjectBoundChangedDelegate);
    }

    /// <summary>
    /// Outgoing event interface. The IID is the one _ISCRRowsetControllerEvents_EventProvider.Init
    /// looks up; the methods are the ones _ISCRRowsetControllerEvents_SinkHelper implements,
    /// with the dispatch ids of DISPID_ISCRRowsetControllerEventsEnum.
    /// </summary>
    [ComImport]
    [Guid("503575AF-433C-11D3-8C41-00A0C9E71919")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISCRRowsetControllerEvents
    {
        /// <summary>
        /// Parameter types are fully qualified with CrystalReportsDataDefModelLib, which pins
        /// ISCRGroupPath and Rowset to that library whatever the other imported namespaces declare.
        /// COM types like these marshal as interface pointers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(1)]
        void OnRowsetChanged(CrRowsetChangedEnum a, CrystalReportsDataDefModelLib.ISCRGroupPath b, CrystalReportsDataDefModelLib.Rowset c);

        /// <summary>
        /// Dispatch id 2. It passes a Rowset and an int, but no group path, unlike OnRowsetChanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        void OnRowsetBatchChanged(CrRowsetBatchChangedEnum a, CrystalReportsDataDefModelLib.Rowset b, int c);

        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        void OnTotallerChanged(CrTotallerChangedEnum a, CrystalReportsDataDefModelLib.TotallerNode b);

        /// <summary>
        /// Shares CrCacheStatusChangedEnum with OnCacheStatusChanging at id 10, so a handler can
        /// tell the two apart only by which event fired, not by that argument's type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        void OnCacheStatusChanged(CrCacheStatusChangedEnum a, CrystalReportsDataDefModelLib.ISCRGroupPath b);

        /// <summary>
        /// Three arguments, the last two typed as ISCRTable and Fields from the data-definition
        /// library.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void OnBrowseValuesChanged(CrBrowseValuesChangedEnum a, CrystalReportsDataDefModelLib.ISCRTable b, CrystalReportsDataDefModelLib.Fields c);

        /// <summary>
        /// RowsetSearchResult is left unqualified. c is a bool, marshaled as VARIANT_BOOL by
        /// default.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void OnSearchResultChanged(CrSearchResultChangedEnum a, RowsetSearchResult b, bool c);

        /// <summary>
        /// Ids 7 to 9 are not used in this interface, and this member sits at 10. It has no
        /// by-reference arguments, unlike the -ing members of the other interfaces, so a handler
        /// cannot return a value through it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        void OnCacheStatusChanging(CrCacheStatusChangedEnum a, CrystalReportsDataDefModelLib.ISCRGroupPath b);
    }

    /// <summary>
    /// Managed view of _ISCRRowsetControllerEvents: one add/remove pair per event,
    /// implemented by _ISCRRowsetControllerEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRRowsetControllerEvents), typeof(_ISCRRowsetControllerEvents_EventProvider))]
    public interface _ISCRRowsetControllerEvents_Event
    {
        /// <summary>
        /// Seven pairs, matching the seven source members.
        /// </summary>
        void add_OnRowsetChanged(_ISCRRowsetControllerEvents_OnRowsetChangedEventHandler NewDelegate);

        void remove_OnRowsetChanged(_ISCRRowsetControllerEvents_OnRowsetChangedEventHandler RemovedDelegate);

        void add_OnRowsetBatchChanged(_ISCRRowsetControllerEvents_OnRowsetBatchChangedEventHandler NewDelegate);

        void remove_OnRowsetBatchChanged(_ISCRRowsetControllerEvents_OnRowsetBatchChangedEventHandler RemovedDelegate);

        void add_OnTotallerChanged(_ISCRRowsetControllerEvents_OnTotallerChangedEventHandler NewDelegate);

        void remove_OnTotallerChanged(_ISCRRowsetControllerEvents_OnTotallerChangedEventHandler RemovedDelegate);

        /// <summary>
        /// Corresponds to OnCacheStatusChanged at dispatch id 4. Its -ing counterpart is attached
        /// separately, through add_OnCacheStatusChanging.
        /// </summary>
        void add_OnCacheStatusChanged(_ISCRRowsetControllerEvents_OnCacheStatusChangedEventHandler NewDelegate);

        void remove_OnCacheStatusChanged(_ISCRRowsetControllerEvents_OnCacheStatusChangedEventHandler RemovedDelegate);

        void add_OnBrowseValuesChanged(_ISCRRowsetControllerEvents_OnBrowseValuesChangedEventHandler NewDelegate);

        void remove_OnBrowseValuesChanged(_ISCRRowsetControllerEvents_OnBrowseValuesChangedEventHandler RemovedDelegate);

        void add_OnSearchResultChanged(_ISCRRowsetControllerEvents_OnSearchResultChangedEventHandler NewDelegate);

        void remove_OnSearchResultChanged(_ISCRRowsetControllerEvents_OnSearchResultChangedEventHandler RemovedDelegate);

        /// <summary>
        /// Corresponds to OnCacheStatusChanging, dispatch id 10, the last member of the source
        /// interface.
        /// </summary>
        void add_OnCacheStatusChanging(_ISCRRowsetControllerEvents_OnCacheStatusChangingEventHandler NewDelegate);

        void remove_OnCacheStatusChanging(_ISCRRowsetControllerEvents_OnCacheStatusChangingEventHandler RemovedDelegate);
    }

    /// <summary>
    /// Outgoing event interface. The IID is the one _ISCRSubreportControllerEvents_EventProvider.Init
    /// looks up; the methods are the ones _ISCRSubreportControllerEvents_SinkHelper implements.
    /// </summary>
    [ComImport]
    [Guid("2359E4AC-1CE2-11D5-9E58-00902741EE80")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDispatchable)]
    public interface _ISCRSubreportControllerEvents
    {
    }

    /// <summary>
    /// Managed view of _ISCRSubreportControllerEvents: one add/remove pair per event,
    /// implemented by _ISCRSubreportControllerEvents_EventProvider.
    /// </summary>
    [ComVisible(false)]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComEventInterface(typeof(_ISCRSubreportControllerEvents), typeof(_ISCRSubreportControllerEvents_EventProvider))]
    public interface _ISCRSubreportControllerEvents_Event
    {
    }
}
