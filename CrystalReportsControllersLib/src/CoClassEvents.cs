/*
 * Gives each controller coclass the add_ and remove_ methods that .NET code calls to subscribe to
 * and unsubscribe from its COM events, with one pair and one delegate type per event. Every method
 * is virtual extern with MethodImplOptions.InternalCall, so the runtime supplies the body and no
 * C# logic runs here. Because these are ordinary methods rather than C# event declarations,
 * callers invoke add_X(handler) and remove_X(handler) directly instead of using += and -=. Each
 * remove_ takes the same delegate type as its add_, and the handler passed to add_ is the one to
 * pass back to remove_.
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
    /// The _ISCRConnectionDirManagerEvents_Event members of the coclass: the COM runtime connects
    /// each handler to _ISCRConnectionDirManagerEvents.
    /// </summary>
    public partial class ConnectionDirManagerClass
    {
        /// <summary>
        /// fpTargetMethod must be a
        /// _ISCRConnectionDirManagerEvents_OnDirectoryStructureChangedEventHandler. Delegate types
        /// are nominal, so a delegate of another type with the same signature does not convert,
        /// though a method group whose signature matches does.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnDirectoryStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryStructureChangedEventHandler fpTargetMethod);

        /// <summary>
        /// Takes the same delegate type as add_OnDirectoryStructureChanged; pass it the handler
        /// that was added to stop receiving this event.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnDirectoryStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryStructureChangedEventHandler fpTargetMethod);

        /// <summary>
        /// OnDirectoryItemStructureChanged has its own pair, separate from
        /// OnDirectoryStructureChanged, and subscribing to one never subscribes to the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnDirectoryItemStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryItemStructureChangedEventHandler fpTargetMethod);

        /// <summary>
        /// Removing a handler here does not affect a handler added to OnDirectoryStructureChanged,
        /// even when the same method backs both.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnDirectoryItemStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryItemStructureChangedEventHandler fpTargetMethod);

        /// <summary>
        /// The four fetched events from here down each take their own delegate type, so a single
        /// handler method needs a separate delegate for each event it listens to.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnConnectionDirectoryFetched(_ISCRConnectionDirManagerEvents_OnConnectionDirectoryFetchedEventHandler fpTargetMethod);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnConnectionDirectoryFetched(_ISCRConnectionDirManagerEvents_OnConnectionDirectoryFetchedEventHandler fpTargetMethod);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnDirectoryItemChildrenFetched(_ISCRConnectionDirManagerEvents_OnDirectoryItemChildrenFetchedEventHandler fpTargetMethod);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnDirectoryItemChildrenFetched(_ISCRConnectionDirManagerEvents_OnDirectoryItemChildrenFetchedEventHandler fpTargetMethod);

        /// <summary>
        /// Parameter names vary between the classes in this file (fpTargetMethod, handler,
        /// _OnChangedDelegate, NewDelegate); they matter only to callers that pass the argument by
        /// name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnTableFieldsFetched(_ISCRConnectionDirManagerEvents_OnTableFieldsFetchedEventHandler fpTargetMethod);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnTableFieldsFetched(_ISCRConnectionDirManagerEvents_OnTableFieldsFetchedEventHandler fpTargetMethod);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnTablesFetched(_ISCRConnectionDirManagerEvents_OnTablesFetchedEventHandler fpTargetMethod);

        /// <summary>
        /// virtual lets a subclass override this method. An override that does not call base skips
        /// the runtime's implementation and so leaves the handler subscribed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnTablesFetched(_ISCRConnectionDirManagerEvents_OnTablesFetchedEventHandler fpTargetMethod);
    }

    /// <summary>
    /// The _ISCRCubeDefControllerEvents_Event members of the coclass: the COM runtime connects
    /// each handler to _ISCRCubeDefControllerEvents.
    /// </summary>
    public partial class CubeDefControllerClass
    {
        /// <summary>
        /// A handler built for CubeDefControllerClass's OnChanged cannot be passed to
        /// DatabaseControllerClass's add_OnChanged. The names match, but the delegate types differ,
        /// each taken from its own events interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanged(_ISCRCubeDefControllerEvents_OnChangedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanged(_ISCRCubeDefControllerEvents_OnChangedEventHandler handler);

        /// <summary>
        /// OnAdded and OnAdding below are distinct events with distinct delegate types, so the add_
        /// for one will not accept the other's delegate.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnAdded(_ISCRCubeDefControllerEvents_OnAddedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnAdded(_ISCRCubeDefControllerEvents_OnAddedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnRemoved(_ISCRCubeDefControllerEvents_OnRemovedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnRemoved(_ISCRCubeDefControllerEvents_OnRemovedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnMoved(_ISCRCubeDefControllerEvents_OnMovedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnMoved(_ISCRCubeDefControllerEvents_OnMovedEventHandler handler);

        /// <summary>
        /// OnChanging is a separate event from OnChanged with its own delegate type, so a
        /// subscriber that wants both must add a handler to each.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanging(_ISCRCubeDefControllerEvents_OnChangingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanging(_ISCRCubeDefControllerEvents_OnChangingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnAdding(_ISCRCubeDefControllerEvents_OnAddingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnAdding(_ISCRCubeDefControllerEvents_OnAddingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnRemoving(_ISCRCubeDefControllerEvents_OnRemovingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnRemoving(_ISCRCubeDefControllerEvents_OnRemovingEventHandler handler);

        /// <summary>
        /// This class has eight events in all (OnChanged, OnAdded, OnRemoved, OnMoved and their
        /// -ing counterparts), each with its own add_ and remove_.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnMoving(_ISCRCubeDefControllerEvents_OnMovingEventHandler handler);

        /// <summary>
        /// If an override of remove_ is written, it must take the same delegate type as
        /// add_OnMoving, or it overloads rather than overrides.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnMoving(_ISCRCubeDefControllerEvents_OnMovingEventHandler handler);
    }

    /// <summary>
    /// The _ISCRCustomFunctionControllerEvents_Event members of the coclass: the COM runtime connects
    /// each handler to _ISCRCustomFunctionControllerEvents.
    /// </summary>
    public partial class CustomFunctionControllerClass
    {
        /// <summary>
        /// CustomFunctionControllerClass exposes only OnChanged and OnChanging. Its delegate types
        /// are its own even though the same event names recur in the other controllers.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanged(_ISCRCustomFunctionControllerEvents_OnChangedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanged(_ISCRCustomFunctionControllerEvents_OnChangedEventHandler handler);

        /// <summary>
        /// Like every add_ here, this method returns void, so the caller gets no token back;
        /// unsubscribing relies on passing the same delegate to remove_OnChanging.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanging(_ISCRCustomFunctionControllerEvents_OnChangingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanging(_ISCRCustomFunctionControllerEvents_OnChangingEventHandler handler);
    }

    /// <summary>
    /// The _ISCRDatabaseControllerEvents_Event members of the coclass: the COM runtime connects
    /// each handler to _ISCRDatabaseControllerEvents.
    /// </summary>
    public partial class DatabaseControllerClass
    {
        /// <summary>
        /// extern with InternalCall and no DllImport means the CLR provides the body. There is no
        /// managed code here to edit, so any change to subscription behaviour belongs in an
        /// override.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanged(_ISCRDatabaseControllerEvents_OnChangedEventHandler handler);

        /// <summary>
        /// Each remove_ in this class mirrors the add_ above it in delegate type. Keep the two in
        /// step if a signature is edited, or subscribe and unsubscribe will no longer accept the
        /// same handler.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanged(_ISCRDatabaseControllerEvents_OnChangedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnAdded(_ISCRDatabaseControllerEvents_OnAddedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnAdded(_ISCRDatabaseControllerEvents_OnAddedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnRemoved(_ISCRDatabaseControllerEvents_OnRemovedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnRemoved(_ISCRDatabaseControllerEvents_OnRemovedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanging(_ISCRDatabaseControllerEvents_OnChangingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanging(_ISCRDatabaseControllerEvents_OnChangingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnAdding(_ISCRDatabaseControllerEvents_OnAddingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnAdding(_ISCRDatabaseControllerEvents_OnAddingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnRemoving(_ISCRDatabaseControllerEvents_OnRemovingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnRemoving(_ISCRDatabaseControllerEvents_OnRemovingEventHandler handler);

        /// <summary>
        /// OnBeginTransaction and OnEndTransaction are separate events, so a handler that tracks
        /// both must be added to each and removed from each.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnBeginTransaction(_ISCRDatabaseControllerEvents_OnBeginTransactionEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnBeginTransaction(_ISCRDatabaseControllerEvents_OnBeginTransactionEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnEndTransaction(_ISCRDatabaseControllerEvents_OnEndTransactionEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnEndTransaction(_ISCRDatabaseControllerEvents_OnEndTransactionEventHandler handler);

        /// <summary>
        /// OnAliasChanged has no matching -ing event in this class, unlike OnChanged and
        /// OnDataSourceChanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnAliasChanged(_ISCRDatabaseControllerEvents_OnAliasChangedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnAliasChanged(_ISCRDatabaseControllerEvents_OnAliasChangedEventHandler handler);

        /// <summary>
        /// With OnDataSourceChanging and OnDataSourceChanged, DatabaseControllerClass reaches
        /// eleven events, the most of any class in this file, and so eleven add_ and remove_ pairs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnDataSourceChanging(_ISCRDatabaseControllerEvents_OnDataSourceChangingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnDataSourceChanging(_ISCRDatabaseControllerEvents_OnDataSourceChangingEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnDataSourceChanged(_ISCRDatabaseControllerEvents_OnDataSourceChangedEventHandler handler);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnDataSourceChanged(_ISCRDatabaseControllerEvents_OnDataSourceChangedEventHandler handler);
    }

    /// <summary>
    /// The _ISCRDataDefControllerEvents_Event members of the coclass: the COM runtime connects
    /// each handler to _ISCRDataDefControllerEvents.
    /// </summary>
    public partial class DataDefControllerClass
    {
        /// <summary>
        /// Like DatabaseControllerClass, this class has OnBeginTransaction and OnEndTransaction. It
        /// also has OnMoved and OnMoving, which DatabaseControllerClass lacks.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanged(_ISCRDataDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanged(_ISCRDataDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnAdded(_ISCRDataDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnAdded(_ISCRDataDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnRemoved(_ISCRDataDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnRemoved(_ISCRDataDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        /// <summary>
        /// OnMoved here takes a _ISCRDataDefControllerEvents delegate and does not accept a
        /// delegate built for CubeDefControllerClass's OnMoved, despite the shared name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnMoved(_ISCRDataDefControllerEvents_OnMovedEventHandler _OnMovedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnMoved(_ISCRDataDefControllerEvents_OnMovedEventHandler _OnMovedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanging(_ISCRDataDefControllerEvents_OnChangingEventHandler _OnChangingDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanging(_ISCRDataDefControllerEvents_OnChangingEventHandler _OnChangingDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnAdding(_ISCRDataDefControllerEvents_OnAddingEventHandler _OnAddingDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnAdding(_ISCRDataDefControllerEvents_OnAddingEventHandler _OnAddingDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnRemoving(_ISCRDataDefControllerEvents_OnRemovingEventHandler _OnRemovingDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnRemoving(_ISCRDataDefControllerEvents_OnRemovingEventHandler _OnRemovingDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnMoving(_ISCRDataDefControllerEvents_OnMovingEventHandler _OnMovingDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnMoving(_ISCRDataDefControllerEvents_OnMovingEventHandler _OnMovingDelegate);

        /// <summary>
        /// The transaction events here take _ISCRDataDefControllerEvents delegates, not the
        /// _ISCRDatabaseControllerEvents ones. A transaction handler shared by both controllers
        /// therefore needs one delegate of each type.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnBeginTransaction(_ISCRDataDefControllerEvents_OnBeginTransactionEventHandler _OnBeginTransactionDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnBeginTransaction(_ISCRDataDefControllerEvents_OnBeginTransactionEventHandler _OnBeginTransactionDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnEndTransaction(_ISCRDataDefControllerEvents_OnEndTransactionEventHandler _OnEndTransactionDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnEndTransaction(_ISCRDataDefControllerEvents_OnEndTransactionEventHandler _OnEndTransactionDelegate);
    }

    /// <summary>
    /// The _ISCRPrintOutputControllerEvents_Event members of the coclass: the COM runtime connects
    /// each handler to _ISCRPrintOutputControllerEvents.
    /// </summary>
    public partial class PrintOutputControllerClass
    {
        /// <summary>
        /// The add_ parameter is named NewDelegate and the remove_ parameter RemovedDelegate. Both
        /// have the same type, so the handler passed to one is valid for the other.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanged(_ISCRPrintOutputControllerEvents_OnChangedEventHandler NewDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanged(_ISCRPrintOutputControllerEvents_OnChangedEventHandler RemovedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanging(_ISCRPrintOutputControllerEvents_OnChangingEventHandler NewDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanging(_ISCRPrintOutputControllerEvents_OnChangingEventHandler RemovedDelegate);
    }

    /// <summary>
    /// The _ISCRReportDefController2Events_Event members of the coclass: the COM runtime connects
    /// each handler to _ISCRReportDefController2Events.
    /// </summary>
    public partial class ReportDefController2Class
    {
    }

    /// <summary>
    /// The _ISCRReportDefControllerEvents_Event members of the coclass: the COM runtime connects
    /// each handler to _ISCRReportDefControllerEvents.
    /// </summary>
    public partial class ReportDefControllerClass
    {
        /// <summary>
        /// ReportDefControllerClass exposes four events, OnChanged, OnAdded, OnRemoved and
        /// OnObjectBoundChanged, and no -ing events.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanged(_ISCRReportDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanged(_ISCRReportDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnAdded(_ISCRReportDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnAdded(_ISCRReportDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnRemoved(_ISCRReportDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnRemoved(_ISCRReportDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        /// <summary>
        /// OnObjectBoundChanged appears only in the two report-definition classes of this file.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnObjectBoundChanged(_ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler _OnObjectBoundChangedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnObjectBoundChanged(_ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler _OnObjectBoundChangedDelegate);
    }

    /// <summary>
    /// The _ISCRReportDefControllerEvents_Event members of the coclass: the COM runtime connects
    /// each handler to _ISCRReportDefControllerEvents.
    /// </summary>
    public partial class ReportDefControllerDummyClass
    {
        /// <summary>
        /// The dummy class takes the very same _ISCRReportDefControllerEvents delegate types as
        /// ReportDefControllerClass, so one delegate instance can be added to an object of either
        /// class.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnChanged(_ISCRReportDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnChanged(_ISCRReportDefControllerEvents_OnChangedEventHandler _OnChangedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnAdded(_ISCRReportDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnAdded(_ISCRReportDefControllerEvents_OnAddedEventHandler _OnAddedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnRemoved(_ISCRReportDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnRemoved(_ISCRReportDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void add_OnObjectBoundChanged(_ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler _OnObjectBoundChangedDelegate);

        /// <summary>
        /// Remove a handler from the same object it was added to. Adding through a
        /// ReportDefControllerClass instance and removing through a ReportDefControllerDummyClass
        /// instance are calls on two different objects.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void remove_OnObjectBoundChanged(_ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler _OnObjectBoundChangedDelegate);
    }
}
