/*
 * Declares delegate types, one for each event method of eight event interfaces: cube definition,
 * custom function, database, data definition, print output, report definition (old and "2") and
 * rowset. Each type is marked ComVisible(false), so none is exported to COM type information.
 * Every handler whose name ends in "-ing", except the rowset OnCacheStatusChanging, ends with an
 * int and an object out pair. The "-ed" handlers, the transaction handlers and all the rowset
 * handlers only receive arguments. The file holds no state and no code, only type declarations.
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

    // Handlers for the event interfaces' methods, each with the parameters of the method whose sink
    // helper calls it; where the sink helper passes a ref parameter on with out, the handler has it
    // as out.
    [ComVisible(false)]
    public delegate void _ISCRCubeDefControllerEvents_OnChangedEventHandler(CrCubeDefTypeEnum a, int b, object c);

    [ComVisible(false)]
    public delegate void _ISCRCubeDefControllerEvents_OnAddedEventHandler(CrCubeDefTypeEnum a, int b, object c);

    [ComVisible(false)]
    public delegate void _ISCRCubeDefControllerEvents_OnRemovedEventHandler(CrCubeDefTypeEnum a, int b, object c);

    /// <summary>
    /// Unlike OnChanged, OnAdded and OnRemoved, the moved handler takes two ints before the object.
    /// This is the same shape as the data definition OnMoved with its fromIndex and toIndex.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRCubeDefControllerEvents_OnMovedEventHandler(CrCubeDefTypeEnum a, int b, int c, object d);

    /// <summary>
    /// Because d and e are out parameters, a handler must assign both on every path before it
    /// returns. If several handlers share one multicast delegate, the caller sees the values
    /// written by the last one invoked.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRCubeDefControllerEvents_OnChangingEventHandler(CrCubeDefTypeEnum a, int b, object c, out int d, out object e);

    [ComVisible(false)]
    public delegate void _ISCRCubeDefControllerEvents_OnAddingEventHandler(CrCubeDefTypeEnum a, int b, object c, out int d, out object e);

    [ComVisible(false)]
    public delegate void _ISCRCubeDefControllerEvents_OnRemovingEventHandler(CrCubeDefTypeEnum a, int b, object c, out int d, out object e);

    /// <summary>
    /// OnMoving combines both extras: two ints before the object and the out pair after it, six
    /// parameters in all.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRCubeDefControllerEvents_OnMovingEventHandler(CrCubeDefTypeEnum a, int b, int c, object d, out int e, out object f);

    /// <summary>
    /// The custom function handlers take the modifier type as a plain int, not one of the type
    /// enums the other controllers use, so a switch on it works with raw numbers.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRCustomFunctionControllerEvents_OnChangedEventHandler(int modifierType, int modifierIndex, object pModifierObject);

    [ComVisible(false)]
    public delegate void _ISCRCustomFunctionControllerEvents_OnChangingEventHandler(int modifierType, int modifierIndex, object pModifierObject, out int cancel, out object pExtendedData);

    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnChangedEventHandler(CrDatabaseTypeEnum a, int b, object c);

    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnAddedEventHandler(CrDatabaseTypeEnum a, int b, object c);

    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnRemovedEventHandler(CrDatabaseTypeEnum a, int b, object c);

    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnChangingEventHandler(CrDatabaseTypeEnum a, int b, object c, out int d, out object e);

    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnAddingEventHandler(CrDatabaseTypeEnum a, int b, object c, out int d, out object e);

    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnRemovingEventHandler(CrDatabaseTypeEnum a, int b, object c, out int d, out object e);

    /// <summary>
    /// The transaction handlers take no parameters, so a subscriber learns only that a batch began
    /// or ended. It can learn what changed only from the other events raised between them.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnBeginTransactionEventHandler();

    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnEndTransactionEventHandler();

    /// <summary>
    /// OnAliasChanged passes two strings after the same enum, int and object as OnChanged. It has
    /// no "-ing" counterpart with out parameters, so nothing flows back to the source for an alias
    /// change.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnAliasChangedEventHandler(CrDatabaseTypeEnum a, int b, object c, string d, string e);

    /// <summary>
    /// The data source handlers start with two strings instead of a database type enum and an int,
    /// so a method written for the other database events cannot be attached to them.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnDataSourceChangingEventHandler(string a, string b, object c, out int d, out object e);

    [ComVisible(false)]
    public delegate void _ISCRDatabaseControllerEvents_OnDataSourceChangedEventHandler(string a, string b, object c);

    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnChangedEventHandler(CrDataDefTypeEnum objectType, int index, object item);

    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnAddedEventHandler(CrDataDefTypeEnum objectType, int index, object item);

    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnRemovedEventHandler(CrDataDefTypeEnum objectType, int index, object item);

    /// <summary>
    /// Both fromIndex and toIndex are passed, so a handler that keeps a parallel list can move its
    /// entry without searching for the item.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnMovedEventHandler(CrDataDefTypeEnum objectType, int fromIndex, int toIndex, object item);

    /// <summary>
    /// Status and data are out parameters, so each handler must assign both even when it has
    /// nothing to report, or it will not compile.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnChangingEventHandler(CrDataDefTypeEnum objectType, int index, object item, out int status, out object data);

    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnAddingEventHandler(CrDataDefTypeEnum objectType, int index, object item, out int status, out object data);

    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnRemovingEventHandler(CrDataDefTypeEnum objectType, int index, object item, out int status, out object data);

    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnMovingEventHandler(CrDataDefTypeEnum objectType, int fromIndex, int toIndex, object item, out int status, out object data);

    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnBeginTransactionEventHandler();

    [ComVisible(false)]
    public delegate void _ISCRDataDefControllerEvents_OnEndTransactionEventHandler();

    /// <summary>
    /// The print output handlers carry only the object, with no type enum or index.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRPrintOutputControllerEvents_OnChangedEventHandler(object a);

    [ComVisible(false)]
    public delegate void _ISCRPrintOutputControllerEvents_OnChangingEventHandler(object a, out int b, out object c);

    /// <summary>
    /// The ReportDef2 handlers take a type enum and an object but no int, unlike the database and
    /// data definition handlers.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRReportDefController2Events_OnChangedEventHandler(CrReportDefTypeEnum a, object b);

    [ComVisible(false)]
    public delegate void _ISCRReportDefController2Events_OnAddedEventHandler(CrReportDefTypeEnum a, object b);

    [ComVisible(false)]
    public delegate void _ISCRReportDefController2Events_OnRemovedEventHandler(CrReportDefTypeEnum a, object b);

    [ComVisible(false)]
    public delegate void _ISCRReportDefController2Events_OnChangingEventHandler(CrReportDefTypeEnum a, object b, out int c, out object d);

    [ComVisible(false)]
    public delegate void _ISCRReportDefController2Events_OnAddingEventHandler(CrReportDefTypeEnum a, object b, out int c, out object d);

    [ComVisible(false)]
    public delegate void _ISCRReportDefController2Events_OnRemovingEventHandler(CrReportDefTypeEnum a, object b, out int c, out object d);

    [ComVisible(false)]
    public delegate void _ISCRReportDefController2Events_OnBeginTransactionEventHandler();

    [ComVisible(false)]
    public delegate void _ISCRReportDefController2Events_OnEndTransactionEventHandler();

    /// <summary>
    /// The older report definition handlers use CaReportDefTypeEnum, not the CrReportDefTypeEnum of
    /// the ReportDef2 handlers. They also have no "-ing" or transaction handlers.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRReportDefControllerEvents_OnChangedEventHandler(CaReportDefTypeEnum objectType, System.Object reportObject);

    [ComVisible(false)]
    public delegate void _ISCRReportDefControllerEvents_OnAddedEventHandler(CaReportDefTypeEnum objectType, System.Object reportObject);

    /// <summary>
    /// Only OnRemoved in this group adds a trailing bool, so it needs its own signature instead of
    /// sharing one with OnChanged and OnAdded.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRReportDefControllerEvents_OnRemovedEventHandler(CaReportDefTypeEnum objectType, System.Object reportObject, bool flag);

    /// <summary>
    /// The bound change passes left, top, width and height as four separate ints rather than one
    /// rectangle object.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler(CaReportDefTypeEnum objectType, System.Object reportObject, int left, int top, int width, int height);

    /// <summary>
    /// The rowset handlers take typed objects from CrystalReportsDataDefModelLib instead of a plain
    /// object. None of them has an out parameter.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRRowsetControllerEvents_OnRowsetChangedEventHandler(CrRowsetChangedEnum a, CrystalReportsDataDefModelLib.ISCRGroupPath b, CrystalReportsDataDefModelLib.Rowset c);

    [ComVisible(false)]
    public delegate void _ISCRRowsetControllerEvents_OnRowsetBatchChangedEventHandler(CrRowsetBatchChangedEnum a, CrystalReportsDataDefModelLib.Rowset b, int c);

    [ComVisible(false)]
    public delegate void _ISCRRowsetControllerEvents_OnTotallerChangedEventHandler(CrTotallerChangedEnum a, CrystalReportsDataDefModelLib.TotallerNode b);

    [ComVisible(false)]
    public delegate void _ISCRRowsetControllerEvents_OnCacheStatusChangedEventHandler(CrCacheStatusChangedEnum a, CrystalReportsDataDefModelLib.ISCRGroupPath b);

    [ComVisible(false)]
    public delegate void _ISCRRowsetControllerEvents_OnBrowseValuesChangedEventHandler(CrBrowseValuesChangedEnum a, CrystalReportsDataDefModelLib.ISCRTable b, CrystalReportsDataDefModelLib.Fields c);

    /// <summary>
    /// RowsetSearchResult has no namespace prefix, unlike the other rowset types, so it resolves
    /// through the using directives at the top of the file.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRRowsetControllerEvents_OnSearchResultChangedEventHandler(CrSearchResultChangedEnum a, RowsetSearchResult b, bool c);

    /// <summary>
    /// OnCacheStatusChanging reuses CrCacheStatusChangedEnum and has the same parameters as
    /// OnCacheStatusChanged, so one method fits both delegate types.
    /// </summary>
    [ComVisible(false)]
    public delegate void _ISCRRowsetControllerEvents_OnCacheStatusChangingEventHandler(CrCacheStatusChangedEnum a, CrystalReportsDataDefModelLib.ISCRGroupPath b);
}
