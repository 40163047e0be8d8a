/*
 * Declares the COM interop surface for a reporting controller type library. Hidden enums name the
 * dispatch IDs of controller events and of subreport document members. ComImport coclasses declare
 * extern InternalCall methods that the runtime forwards to the underlying COM object, each tagged
 * with a DispId. Classes with ComSourceInterfaces expose that event interface to .NET through the
 * matching _Event interface they implement. Late-bound callers and event sinks match members by
 * these numbers through IDispatch, so every enum value must equal the type library's. Dispatch IDs
 * are scoped per interface, so the same number in two enums refers to unrelated members.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="DISPID_ISCRDataDefControllerEventsEnum"]/*' />
/// <summary>
///   <para>cppenum</para>
/// </summary>
/// <cppenum name="DISPID_ISCRDataDefControllerEventsEnum" />
/// <param name="DISPID_ISCRDataDefControllerEvents_OnChanged">
///   <para>DataDefController changed.</para>
/// </param>
/// <param name="DISPID_ISCRDataDefControllerEvents_OnAdded">
///   <para>DataDefinition added.</para>
/// </param>
/// <param name="DISPID_ISCRDataDefControllerEvents_OnRemoved">
///   <para>DataDefinition removed.</para>
/// </param>
/// <param name="DISPID_ISCRDataDefControllerEvents_OnMoved">
///   <para>DataDefinition moved.</para>
/// </param>
/// <param name="DISPID_ISCRDataDefControllerEvents_OnChanging">
///   <para>DataDefController is changing.</para>
/// </param>
/// <param name="DISPID_ISCRDataDefControllerEvents_OnAdding">
///   <para>DataDefinition is being added.</para>
/// </param>
/// <param name="DISPID_ISCRDataDefControllerEvents_OnRemoving">
///   <para>DataDefinition is being removed.</para>
/// </param>
/// <param name="DISPID_ISCRDataDefControllerEvents_OnMoving">
///   <para>DataDefinition is being moved.</para>
/// </param>
/// <param name="DISPID_ISCRDataDefControllerEvents_OnBeginTransaction">
///   <para>Beginning a transaction.  Can be any change to data definition.</para>
/// </param>
/// <param name="DISPID_ISCRDataDefControllerEvents_OnEndTransaction">
///   <para>Ending a transaction.  Can be any change to data definition.</para>
/// </param>
[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
[System.Runtime.InteropServices.Guid("D6E9A210-9BC3-11D3-B2A0-00A0C9C8464C")]
public enum DISPID_ISCRDataDefControllerEventsEnum
{
/// <summary>
/// Dispatch ID 1 on the data definition controller's event interface. A sink's Invoke receives this
/// number, not the name, so renaming a member is harmless but renumbering it misroutes the event.
/// The enum's FHidden flag only hides it from type browsers and leaves the values as they are.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnChanged = 1,
/// <summary>
/// Values 1 to 4 are the completed-operation events. Each has an in-progress twin exactly 4 higher,
/// so OnAdded 2 pairs with OnAdding 6.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnAdded = 2,
/// <summary>
/// OnRemoved 3 pairs with OnRemoving 7 under the same plus-4 offset that runs through this enum.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnRemoved = 3,
/// <summary>
/// The database controller events enum leaves 4 and 8 unassigned and has no moved events. The two
/// enums therefore line up on 1 to 3 and 5 to 7 but differ at this value.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnMoved = 4,
/// <summary>
/// This is the first of the in-progress events, and OnChanging 5 is the twin of OnChanged 1. Code
/// that maps an in-progress ID back to its completed event can subtract 4, but only for values 5 to
/// 8 in this enum.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnChanging = 5,
/// <summary>
/// Adding 6 minus the offset 4 gives 2, the value of OnAdded, which is how the pairing can be
/// checked by arithmetic.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnAdding = 6,
/// <summary>
/// Removing 7 pairs with Removed 3. The same two numbers also mean removing and removed in the
/// database controller enum.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnRemoving = 7,
/// <summary>
/// Values 5 to 8 mirror 1 to 4 in the same order: changed, added, removed, moved.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnMoving = 8,
/// <summary>
/// The transaction notifications come after both groups, at 9 and 10. These are event IDs, separate
/// from the DispId 4 and 5 on BeginTransaction and EndTransaction in DataDefControllerClass, and
/// they do not collide because they belong to different interfaces.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnBeginTransaction = 9,
/// <summary>
/// Any new member needs a number not already used here. If two names share a value, Enum.GetName
/// returns only one of them, so a received ID could be reported under the wrong name.
/// </summary>
DISPID_ISCRDataDefControllerEvents_OnEndTransaction = 10
}
}
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="DISPID_ISCRPrintOutputControllerEventsEnum"]/*' />
/// <summary>
///   <para>cppenum</para>
/// </summary>
/// <cppenum name="DISPID_ISCRPrintOutputControllerEventsEnum" />
[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
[System.Runtime.InteropServices.Guid("F19EA07E-7F41-4434-B9E1-3FF20EEEAC02")]
public enum DISPID_ISCRPrintOutputControllerEventsEnum
{
/// <summary>
/// The print output controller has only a changed and changing pair. Here the in-progress event is
/// 2, not 5 as in the data definition enum, so offsets must not be carried from one enum to
/// another.
/// </summary>
DISPID_ISCRPrintOutputControllerEvents_OnChanged = 1,
/// <summary>
/// Value 2 means OnAdded in the data definition enum but OnChanging here. An ID must therefore be
/// decoded against the enum of the interface it came from.
/// </summary>
DISPID_ISCRPrintOutputControllerEvents_OnChanging = 2
}
}
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="DISPID_ISCRReportDefController2EventsEnum"]/*' />
/// <summary>
///   <para>cppenum</para>
/// </summary>
/// <cppenum name="DISPID_ISCRReportDefController2EventsEnum" />
/// <param name="DISPID_ISCRReportDefController2Events_OnChanged">Report def container changed.</param>
/// <param name="DISPID_ISCRReportDefController2Events_OnAdded">Report def object added.</param>
/// <param name="DISPID_ISCRReportDefController2Events_OnRemoved">Report def object removed.</param>
/// <param name="DISPID_ISCRReportDefController2Events_OnChanging">Report def container changing.</param>
/// <param name="DISPID_ISCRReportDefController2Events_OnAdding">Report def object being added.</param>
/// <param name="DISPID_ISCRReportDefController2Events_OnRemoving">Report def object being removed.</param>
/// <param name="DISPID_ISCRReportDefController2Events_OnBeginTransaction">Beginning a transaction.  Can be any change to report.</param>
/// <param name="DISPID_ISCRReportDefController2Events_OnEndTransaction">Ending a transaction.  Can be any change to report.</param>
[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
[System.Runtime.InteropServices.Guid("106FCEA8-11E3-4A34-A445-4D32C243BE35")]
public enum DISPID_ISCRReportDefController2EventsEnum
{
/// <summary>
/// This is the second report definition controller event set. It starts with the same three
/// completed events at 1 to 3 as the first set.
/// </summary>
DISPID_ISCRReportDefController2Events_OnChanged = 1,
/// <summary>
/// Added is 2 in this enum, in the first report definition enum and in the data definition enum, so
/// all three agree on this value.
/// </summary>
DISPID_ISCRReportDefController2Events_OnAdded = 2,
/// <summary>
/// Removed is 3 in all the report, data definition and database event enums.
/// </summary>
DISPID_ISCRReportDefController2Events_OnRemoved = 3,
/// <summary>
/// Here the in-progress twins sit 3 above their completed events, as in OnChanged 1 to OnChanging
/// 4. The plus-4 offset used by the data definition enum gives wrong answers in this enum.
/// </summary>
DISPID_ISCRReportDefController2Events_OnChanging = 4,
/// <summary>
/// OnAdding 5 pairs with OnAdded 2 under the plus-3 offset. In the data definition enum, 5 means
/// OnChanging.
/// </summary>
DISPID_ISCRReportDefController2Events_OnAdding = 5,
/// <summary>
/// OnRemoving 6 pairs with OnRemoved 3, which completes the in-progress group at 4 to 6.
/// </summary>
DISPID_ISCRReportDefController2Events_OnRemoving = 6,
/// <summary>
/// The transaction pair is at 7 and 8 here, versus 9 and 10 in the data definition and database
/// enums. Code handling transactions for several controllers must look up each enum rather than
/// share one constant.
/// </summary>
DISPID_ISCRReportDefController2Events_OnBeginTransaction = 7,
/// <summary>
/// This is the highest value in this enum. Begin 7 and end 8 are consecutive, as in the other enums
/// with transaction events.
/// </summary>
DISPID_ISCRReportDefController2Events_OnEndTransaction = 8
}
}
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="DISPID_ISCRReportDefControllerEventsEnum"]/*' />
/// <summary>
///   <para>cppenum</para>
/// </summary>
/// <cppenum name="DISPID_ISCRReportDefControllerEventsEnum" />
/// <param name="DISPID_ISCRReportDefControllerEvents_OnChanged">Report def container changed.</param>
/// <param name="DISPID_ISCRReportDefControllerEvents_OnAdded">Report def object added.</param>
/// <param name="DISPID_ISCRReportDefControllerEvents_OnRemoved">Report def object removed.</param>
/// <param name="DISPID_ISCRReportDefControllerEvents_OnObjectBoundChanged">Report def section object's bound (height) changed.</param>
[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
[System.Runtime.InteropServices.Guid("C03F33C2-6051-47C4-A5AF-A41A123E9323")]
public enum DISPID_ISCRReportDefControllerEventsEnum
{
/// <summary>
/// This is the first report definition event set. Its values 1 to 3 carry the same meanings as in
/// the second set.
/// </summary>
DISPID_ISCRReportDefControllerEvents_OnChanged = 1,
/// <summary>
/// Added is 2, identical to OnAdded in the version 2 enum.
/// </summary>
DISPID_ISCRReportDefControllerEvents_OnAdded = 2,
DISPID_ISCRReportDefControllerEvents_OnRemoved = 3,
/// <summary>
/// Value 4 means a bound change here but OnChanging in the version 2 enum. An ID must be decoded
/// with the enum of the interface that raised it, or 4 will be misreported.
/// </summary>
DISPID_ISCRReportDefControllerEvents_OnObjectBoundChanged = 4
}
}
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="DISPID_ISCRRowsetControllerEventsEnum"]/*' />
/// <summary>
///   <para>cppenum</para>
/// </summary>
/// <cppenum name="DISPID_ISCRRowsetControllerEventsEnum" />
/// <param name="DISPID_OnRowsetChanged">Rowset data changed.</param>
/// <param name="DISPID_OnRowsetBatchChanged">Rowset data batch changed.</param>
/// <param name="DISPID_OnTotallerChanged">Totaler changed.</param>
/// <param name="DISPID_OnCacheStatusChanged">Cache has finished initializing.</param>
/// <param name="DISPID_OnBrowseValuesChanged">Browse values are done initializing.</param>
/// <param name="DISPID_OnSearchResultChanged">Search results are complete and can be accessed.</param>
/// <param name="DISPID_OnCacheStatusChanging">Cache is initializing.</param>
[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
[System.Runtime.InteropServices.Guid("B73E9160-9B10-11D3-8C8E-00A0C9E71919")]
public enum DISPID_ISCRRowsetControllerEventsEnum
{
/// <summary>
/// Rowset events use short DISPID_On names without the interface prefix carried by the other enums.
/// </summary>
DISPID_OnRowsetChanged = 1,
DISPID_OnRowsetBatchChanged = 2,
/// <summary>
/// Value 3 is a totaller notification here, whereas 3 is a removal event in the controller enums.
/// </summary>
DISPID_OnTotallerChanged = 3,
/// <summary>
/// The cache status events form a changed and changing pair. The changed event is 4 while the
/// changing event is 10, so no fixed offset links them.
/// </summary>
DISPID_OnCacheStatusChanged = 4,
DISPID_OnBrowseValuesChanged = 5,
/// <summary>
/// This is the last of the consecutive values 1 to 6. The enum has no members at 7, 8 or 9.
/// </summary>
DISPID_OnSearchResultChanged = 6,
/// <summary>
/// The changing event for cache status stands apart at 10. Per the existing docs it signals
/// initialization starting, while value 4 signals it finishing.
/// </summary>
DISPID_OnCacheStatusChanging = 10
}
}
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="DISPID_ISCRSubreportClientDocumentEnum"]/*' />
/// <summary>
///   <para>cppenum</para>
/// </summary>
/// <cppenum name="DISPID_ISCRSubreportClientDocumentEnum" />
[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
[System.Runtime.InteropServices.Guid("6D4E5732-0EB6-4702-BCE2-B1CA23B1C1BF")]
public enum DISPID_ISCRSubreportClientDocumentEnum
{
/// <summary>
/// These IDs name members of a subreport client document interface rather than events. The lowest
/// is 16, and 17 and 18 have no name in this enum.
/// </summary>
DISPID_SubreportClientDocument_UndoManager = 16,
/// <summary>
/// Name is 19, the first of a consecutive run that continues through 30.
/// </summary>
DISPID_SubreportClientDocument_Name = 19,
/// <summary>
/// IDs 20 to 25 name six controller accessors in a row. DataDefController and DatabaseController
/// share names with the coclasses DataDefControllerClass and DatabaseControllerClass declared
/// below.
/// </summary>
DISPID_SubreportClientDocument_DataDefController = 20,
DISPID_SubreportClientDocument_DatabaseController = 21,
/// <summary>
/// RowsetController is 22. Its events use the separate rowset event enum, whose IDs are unrelated
/// to this number.
/// </summary>
DISPID_SubreportClientDocument_RowsetController = 22,
/// <summary>
/// ReportDefController is 23. Two report definition event enums exist, and this enum does not
/// indicate which one applies.
/// </summary>
DISPID_SubreportClientDocument_ReportDefController = 23,
DISPID_SubreportClientDocument_SearchController = 24,
/// <summary>
/// PrintOutputController is 25, the last of the six controller IDs.
/// </summary>
DISPID_SubreportClientDocument_PrintOutputController = 25,
/// <summary>
/// Document is 26, directly after the controller block and before the report options IDs.
/// </summary>
DISPID_SubreportClientDocument_Document = 26,
/// <summary>
/// ReportOptions 27 and ModifyReportOptions 28 are adjacent IDs for distinct members. A late-bound
/// caller reading options and one changing them pass different numbers.
/// </summary>
DISPID_SubreportClientDocument_ReportOptions = 27,
DISPID_SubreportClientDocument_ModifyReportOptions = 28,
/// <summary>
/// SubreportLinks is 29, and only EnableOnDemand follows it.
/// </summary>
DISPID_SubreportClientDocument_SubreportLinks = 29,
/// <summary>
/// EnableOnDemand 30 is the highest ID here. A new member needs an unused number that agrees with
/// the type library.
/// </summary>
DISPID_SubreportClientDocument_EnableOnDemand = 30
}
}
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="DISPID__ISCRDatabaseControllerEventsEnum"]/*' />
/// <summary>
///   <para>cppenum</para>
/// </summary>
/// <cppenum name="DISPID__ISCRDatabaseControllerEventsEnum" />
/// <param name="DISPID__ISCRDatabaseControllerEventsOnChanged">Database def has changed.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnAdded">Database def object has been added.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnRemoved">Database def object has been removed.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnChanging">Database def is changing.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnAdding">Database def object is being added.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnRemoving">Database def object is being removed.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnBeginTransaction">Beginning a transaction.  Can be any change to database def.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnEndTransaction">Ending a transaction.  Can be any change to database def.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnAliasChanged">Table alias has changed.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnDataSourceChanging">External data object (datasource) used by reporting engine is about to be changed.</param>
/// <param name="DISPID__ISCRDatabaseControllerEventsOnDataSourceChanged">External data object (datasource) being used by reporting engine has changed.</param>
[System.Runtime.InteropServices.Guid("60374871-7B8C-11D3-9176-00902741EE7C")]
[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
public enum DISPID__ISCRDatabaseControllerEventsEnum
{
/// <summary>
/// Database controller events put a double underscore after DISPID and no underscore before On. A
/// search for names in the _OnChanged form of the other enums will not find these.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnChanged = 1,
/// <summary>
/// Added 2 and Removed 3 keep the same numbers as in the data definition and report definition
/// enums.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnAdded = 2,
DISPID__ISCRDatabaseControllerEventsOnRemoved = 3,
/// <summary>
/// Value 4 is skipped, so OnChanging is 5. This keeps the plus-4 offset to OnChanged 1 that the
/// data definition enum uses.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnChanging = 5,
/// <summary>
/// OnAdding 6 is OnAdded 2 plus 4, matching the data definition enum's pairing.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnAdding = 6,
/// <summary>
/// OnRemoving 7 is OnRemoved 3 plus 4. The next value, 8, is unassigned.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnRemoving = 7,
/// <summary>
/// Because 8 is skipped, the transactions land on 9 and 10, the same numbers as in the data
/// definition enum. Shared handling can compare the integer values, but not the enum types.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnBeginTransaction = 9,
/// <summary>
/// End of transaction is 10. Values from here up are database-only events.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnEndTransaction = 10,
/// <summary>
/// Values 11 to 13 extend past the transaction pair with events that have no equivalent in the
/// other enums. The alias change has no changing twin.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnAliasChanged = 11,
/// <summary>
/// The datasource events form a changing and changed pair on consecutive IDs, 12 then 13. This
/// differs from the plus-4 offset of the earlier pairs in this enum.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnDataSourceChanging = 12,
/// <summary>
/// DataSourceChanged 13 is the highest value in this enum. The pair with 12 is the only changing
/// and changed pair here with an offset of 1.
/// </summary>
DISPID__ISCRDatabaseControllerEventsOnDataSourceChanged = 13
}
}
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="DataDefControllerClass"]/*' />
/// <summary>
///   <para>coclass</para>
/// </summary>
/// <coclass name="DataDefControllerClass" />
[System.Runtime.InteropServices.ComImport()]
[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
[System.Runtime.InteropServices.ComSourceInterfaces(typeof(_ISCRDataDefControllerEvents))]
[System.Runtime.InteropServices.Guid("FF0DBCBC-4B27-4FBF-987D-6FEEB556D03A")]
public partial class DataDefControllerClass : ISCRDataDefController, DataDefController, _ISCRDataDefControllerEvents_Event
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDataDefController.Advise"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
[DispId(110)]
public virtual extern void Advise([In, MarshalAs(UnmanagedType.IUnknown)] 
object pVal);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDataDefController.Unadvise"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(111)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
public virtual extern void Unadvise([In, MarshalAs(UnmanagedType.IUnknown)] 
object pVal);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDataDefController.BeginTransaction"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(4)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
public virtual extern void BeginTransaction();
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDataDefController.EndTransaction"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(5)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
public virtual extern void EndTransaction();
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDataDefController.ResetData"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(100)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
public virtual extern void ResetData([In] bool bClientOnly);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDataDefController.UpdateData"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
[DispId(101)]
public virtual extern void UpdateData([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.DataDefinition pDataDefinition, [In] bool bClientOnly);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDataDefController.FindFieldByFormulaForm"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(112)]
[return: MarshalAs(UnmanagedType.Interface)]
public virtual extern CrystalReportsDataDefModelLib.ISCRField FindFieldByFormulaForm([In, MarshalAs(UnmanagedType.BStr)] 
string bsFormulaForm);
}
}
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="DatabaseControllerClass"]/*' />
/// <summary>
///   <para>coclass</para>
/// </summary>
/// <coclass name="DatabaseControllerClass" />
[System.Runtime.InteropServices.ComImport()]
[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
[System.Runtime.InteropServices.ComSourceInterfaces(typeof(_ISCRDatabaseControllerEvents))]
[System.Runtime.InteropServices.Guid("CACE322C-9420-4BE2-BA72-CE4CB89DE3B9")]
[System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
public partial class DatabaseControllerClass : ISCRDatabaseController, DatabaseController, _ISCRDatabaseControllerEvents_Event
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._Advise"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(3)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
public virtual extern void Advise([In, MarshalAs(UnmanagedType.IUnknown)] 
object pVal);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._Unadvise"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
[DispId(4)]
public virtual extern void Unadvise([In, MarshalAs(UnmanagedType.IUnknown)] 
object pVal);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._BeginTransaction"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(7)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
public virtual extern void BeginTransaction();
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._EndTransaction"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
[DispId(8)]
public virtual extern void EndTransaction();
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._AddTable"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(10)]
public virtual extern void AddTable([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.ISCRTable Table, [In, Optional, MarshalAs(UnmanagedType.Struct)] 
object RelatedTableLinks);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._RemoveTable"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(12)]
public virtual extern void RemoveTable([In, MarshalAs(UnmanagedType.BStr)] 
string TableAlias);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._ModifyTableConnectionInfo"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
[DispId(13)]
public virtual extern void ModifyTableConnectionInfo([In, MarshalAs(UnmanagedType.BStr)] 
string TableAlias, [In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.ConnectionInfo NewConnectionInfo);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._SetTableLocation"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(14)]
public virtual extern void SetTableLocation([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.ISCRTable CurTable, [In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.ISCRTable NewTable);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._AddTableLink"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(20)]
public virtual extern void AddTableLink([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.TableLink TableLink);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._RemoveTableLink"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(21)]
public virtual extern void RemoveTableLink([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.TableLink TableLink);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._ModifyTableLink"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(22)]
public virtual extern void ModifyTableLink([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.TableLink OldTableLink, [In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.TableLink NewTableLink);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._DoSmartLinking"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(29)]
public virtual extern void DoSmartLinking();
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._CanExecuteSQL"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(35)]
public virtual extern bool CanExecuteSQL();
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._AddDataSource"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(36)]
public virtual extern void AddDataSource([In, MarshalAs(UnmanagedType.IDispatch)] 
object DataSource);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._ModifyTableAlias"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(37)]
public virtual extern void ModifyTableAlias([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.ISCRTable Table, [In, MarshalAs(UnmanagedType.BStr)] 
string NewTableAlias);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._ModifyFieldHeading"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(40)]
public virtual extern void ModifyFieldHeading([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.DBField DBField, [In, MarshalAs(UnmanagedType.BStr)] 
string NewFieldHeadingText);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._ResetData"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(38)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
public virtual extern void ResetData([In] bool bClientOnly);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._UpdateData"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(39)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
public virtual extern void UpdateData([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.Database pDatabase, [In] bool bClientOnly);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._GetConnectionInfos"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(42)]
[return: MarshalAs(UnmanagedType.Interface)]
public virtual extern CrystalReportsDataDefModelLib.ConnectionInfos GetConnectionInfos([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.PropertyBag PromptProperties = null);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._SetConnectionInfos"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(43)]
public virtual extern void SetConnectionInfos([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.ConnectionInfos ConnectionInfos);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._SetDataSource"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(44)]
public virtual extern void SetDataSource([In, MarshalAs(UnmanagedType.IDispatch)] 
object DataSource, [In, MarshalAs(UnmanagedType.BStr)] 
string OldTableAlias = "", [In, MarshalAs(UnmanagedType.BStr)] 
string NewTableName = "");
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._logon"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(45)]
public virtual extern void logon([In, MarshalAs(UnmanagedType.BStr)] 
string UserName, [In, MarshalAs(UnmanagedType.BStr)] 
string Password);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._LogonEx"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(46)]
public virtual extern void LogonEx([In, MarshalAs(UnmanagedType.BStr)] 
string ServerName, [In, MarshalAs(UnmanagedType.BStr)] 
string DatabaseName, [In, MarshalAs(UnmanagedType.BStr)] 
string UserName, [In, MarshalAs(UnmanagedType.BStr)] 
string Password);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._SetTableLocationByServerDatabaseName"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(47)]
public virtual extern void SetTableLocationByServerDatabaseName([In, MarshalAs(UnmanagedType.BStr)] 
string TableAlias, [In, MarshalAs(UnmanagedType.BStr)] 
string ServerName, [In, MarshalAs(UnmanagedType.BStr)] 
string DatabaseName, [In, MarshalAs(UnmanagedType.BStr)] 
string UserName, [In, MarshalAs(UnmanagedType.BStr)] 
string Password);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._VerifyTableConnectivity"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(48)]
public virtual extern bool VerifyTableConnectivity([In, MarshalAs(UnmanagedType.Struct)] 
object Table);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._SetTableLocationEx"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(49)]
public virtual extern void SetTableLocationEx([In, MarshalAs(UnmanagedType.Struct)] 
object CurTable, [In, MarshalAs(UnmanagedType.Struct)] 
object NewTable);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._GetServerNames"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(50)]
[return: MarshalAs(UnmanagedType.Interface)]
public virtual extern CrystalReportsDataDefModelLib.Strings GetServerNames();
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._FindConnectionInfoByDBServerName"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(51)]
[return: MarshalAs(UnmanagedType.Interface)]
public virtual extern CrystalReportsDataDefModelLib.ConnectionInfo FindConnectionInfoByDBServerName([In, MarshalAs(UnmanagedType.BStr)] 
string ServerName);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._FindTableLink"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(52)]
[return: MarshalAs(UnmanagedType.Interface)]
public virtual extern CrystalReportsDataDefModelLib.TableLink FindTableLink([In, MarshalAs(UnmanagedType.Struct)] 
object fromTable, [In, MarshalAs(UnmanagedType.Struct)] 
object toTable);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._ReplaceConnection"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(53)]
public virtual extern void ReplaceConnection([In, MarshalAs(UnmanagedType.Struct)] 
object oldConnection, [In, MarshalAs(UnmanagedType.Struct)] 
object newConnection, [In, MarshalAs(UnmanagedType.Struct)] 
object parameterFields, [In, Optional, MarshalAs(UnmanagedType.Struct)] 
object crDBOptionUseDefault);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRDatabaseController._ToDataSet"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(54)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
[return: MarshalAs(UnmanagedType.Interface)]
public virtual extern CrystalReportsDataDefModelLib.DataSet ToDataSet([In, MarshalAs(UnmanagedType.Struct)] 
object data, [In, MarshalAs(UnmanagedType.BStr)] 
string TableAlias);
}
}
namespace CrystalReportsControllersLib
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="FilterControllerClass"]/*' />
/// <summary>
///   <para>coclass</para>
/// </summary>
/// <coclass name="FilterControllerClass" />
[System.Runtime.InteropServices.ComImport()]
[System.Runtime.InteropServices.Guid("31F46DEA-112B-4EDE-A506-5DD19B643048")]
[System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
public class FilterControllerClass : ISCRFilterController, FilterController
{
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRFilterController.AddItem"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(1)]
public virtual extern int AddItem([In] int IndexToAdd, [In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.ISCRFilterItem FilterItem);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRFilterController.RemoveItem"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(2)]
public virtual extern void RemoveItem([In] int IndexToRemove);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRFilterController.RemoveItemEx"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(3)]
[TypeLibFunc(TypeLibFuncFlags.FHidden)]
public virtual extern int RemoveItemEx([In] int IndexToRemove, [In] 
bool Repair);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRFilterController.MoveItem"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(4)]
public virtual extern void MoveItem([In] int IndexToMoveFrom, [In] int IndexToMoveTo);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRFilterController.ModifyItem"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(5)]
public virtual extern void ModifyItem([In] int IndexToModify, [In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.ISCRFilterItem NewFilterItem);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRFilterController.Modify"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(6)]
public virtual extern void Modify([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.Filter NewFilter);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRFilterController.CanFilterOn"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(7)]
public virtual extern bool CanFilterOn([In, MarshalAs(UnmanagedType.Interface)] 
CrystalReportsDataDefModelLib.ISCRField Field);
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRFilterController.GetFormulaText"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(8)]
[return: MarshalAs(UnmanagedType.BStr)]
public virtual extern string GetFormulaText();
/// <include file='CrystalReportsControllersLib.xml' path='doc/member[@name="ISCRFilterController.SetFormulaText"]/*' />
[MethodImpl(MethodImplOptions.InternalCall)]
[DispId(9)]
public virtual extern void SetFormulaText([In, MarshalAs(UnmanagedType.BStr)] 
string newText);
}
}
