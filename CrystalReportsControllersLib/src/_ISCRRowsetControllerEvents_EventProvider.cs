/*
 * Bridges seven COM events to .NET delegates: OnRowsetChanged, OnRowsetBatchChanged,
 * OnTotallerChanged, OnCacheStatusChanged, OnBrowseValuesChanged, OnSearchResultChanged and
 * OnCacheStatusChanging. All seven share a single connection point and a single list of sink
 * helpers. Each add creates a helper that has only its own event's delegate set, advises it on the
 * connection point, and stores the returned cookie in the helper. Each remove scans the shared
 * list for the first helper whose field for that event equals the delegate, unadvises it, and
 * removes it from the list. The connection point is looked up lazily by Init and released only
 * when the shared list empties, whichever event that last helper belonged to. All add and remove
 * calls lock on the instance.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///The _ISCRRowsetControllerEvents_EventProvider is used to provide the client 
    ///with access to the IConnectionPoint's associated with the event interfaces and 
    ///implements the IDispose pattern to allow users to release event handling.
    ///</summary>
    internal sealed partial class _ISCRRowsetControllerEvents_EventProvider : _ISCRRowsetControllerEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Assigned only in the constructor. It stays referenced for the life of the provider so
        /// that Init can find the connection point again after a full release.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// A single list shared by all seven events, one entry per advised sink. Its Count is
        /// therefore the total number of subscriptions across every event, not per event.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Shared by all seven events. Non-null from the first add of any event until the shared
        /// list is emptied by a remove.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Called by each add method under the lock, only when m_ConnectionPoint is null; it sets
        /// both the connection point and a fresh helper list.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            // FindConnectionPoint expects the interface ID of the outgoing event interface; the 16
            // bytes are passed to System.Guid in its own byte order.
            System.Guid tmpGuid = new System.Guid(new byte[] {
                        175,
                        117,
                        53,
                        80,
                        60,
                        67,
                        211,
                        17,
                        140,
                        65,
                        0,
                        160,
                        201,
                        231,
                        25,
                        25});
            // A failure surfaces as an exception because the ComTypes method returns void. In that
            // case neither field is assigned, and the calling add propagates the exception after
            // releasing the lock.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tempConnectionPoint));
            // The list is created together with the connection point, so the remove methods can
            // rely on it being non-null whenever the connection point is.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        ///The OnRowsetChanged event.
        ///</summary>
        public void add_OnRowsetChanged(_ISCRRowsetControllerEvents_OnRowsetChangedEventHandler NewDelegate) {
            // Locks on this instance, the same lock every add and remove in this class takes, so
            // all seven events serialize against each other.
            System.Threading.Monitor.Enter(this);
            try {
                // Lazy lookup: true on the very first add of any event, and again after every
                // helper of every event has been removed.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // A new helper per call, so one COM sink is advised per added delegate even when
                // the same delegate is added repeatedly.
                _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = new _ISCRRowsetControllerEvents_SinkHelper();
                int tmpCookie = 0;
                // The cookie identifies this one sink to the connection point. Without storing it,
                // the sink could not be unadvised individually.
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // Only this event's field is set. The other six remain null, which is what lets
                // their remove methods pass over this helper.
                tmpSinkHelper.m_OnRowsetChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Searches the shared list in insertion order and removes only the first match. A delegate
        /// added twice therefore needs two calls, and one never added leaves everything unchanged.
        /// </summary>
        public void remove_OnRowsetChanged(_ISCRRowsetControllerEvents_OnRowsetChangedEventHandler RemovedDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                // The list is null before any add and after the last removal; removing in those
                // states is a silent no-op.
                if ((this.m_aEventSinkHelpers != null)) {
                    int SinkIdx = 0;
                    // The captured count includes helpers of all seven events, which drives the
                    // release decision below.
                    int SinkCount = this.m_aEventSinkHelpers.Count;
                    if ((SinkIdx < SinkCount)) {
                        for (; (SinkIdx < SinkCount); SinkIdx = (SinkIdx + 1)) {
                            _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = ((_ISCRRowsetControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[SinkIdx]));
                            // The null check skips helpers belonging to other events. Equals on a
                            // delegate compares its target and method, so an equivalent new
                            // delegate instance still matches.
                            if (((tmpSinkHelper.m_OnRowsetChangedDelegate != null) 
                                        && tmpSinkHelper.m_OnRowsetChangedDelegate.Equals(RemovedDelegate))) {
                                this.m_aEventSinkHelpers.RemoveAt(SinkIdx);
                                // Unadvise is called after RemoveAt, so if it throws, the helper
                                // is already gone from the list while the exception leaves through
                                // the finally block.
                                this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                // Worked case: after adding OnRowsetChanged and OnTotallerChanged,
                                // removing OnTotallerChanged sees SinkCount 2 and keeps the
                                // connection point. Removing OnRowsetChanged afterwards sees
                                // SinkCount 1 and releases it.
                                if ((SinkCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Stopping here keeps SinkIdx from walking past the shortened
                                // list, since RemoveAt shifted later entries down while SinkCount
                                // still holds the old size.
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///The OnRowsetBatchChanged event.
        ///</summary>
        public void add_OnRowsetBatchChanged(_ISCRRowsetControllerEvents_OnRowsetBatchChangedEventHandler NewDelegate) {
            // Takes the same instance lock as every other add and remove, so Init can never run
            // twice concurrently.
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = new _ISCRRowsetControllerEvents_SinkHelper();
                int tmpCookie = 0;
                // Advise registers the helper as a sink on the connection point shared by all
                // events; the COM side delivers calls for any event to it.
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // Only the batch-change field is assigned; the helper is found later solely
                // through this field.
                tmpSinkHelper.m_OnRowsetBatchChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same scan-and-release logic as remove_OnRowsetChanged, but matching on the batch-change
        /// field of each helper.
        /// </summary>
        public void remove_OnRowsetBatchChanged(_ISCRRowsetControllerEvents_OnRowsetBatchChangedEventHandler RemovedDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int SinkIdx = 0;
                    int SinkCount = this.m_aEventSinkHelpers.Count;
                    if ((SinkIdx < SinkCount)) {
                        for (; (SinkIdx < SinkCount); SinkIdx = (SinkIdx + 1)) {
                            _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = ((_ISCRRowsetControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[SinkIdx]));
                            if (((tmpSinkHelper.m_OnRowsetBatchChangedDelegate != null) 
                                        && tmpSinkHelper.m_OnRowsetBatchChangedDelegate.Equals(RemovedDelegate))) {
                                this.m_aEventSinkHelpers.RemoveAt(SinkIdx);
                                this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                // SinkCount counts every event's helpers, so a batch-change
                                // removal releases the connection point only when it was the last
                                // subscription of any kind.
                                if ((SinkCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///The OnTotallerChanged event.
        ///</summary>
        public void add_OnTotallerChanged(_ISCRRowsetControllerEvents_OnTotallerChangedEventHandler NewDelegate) {
            // Serializes with the other adds and removes on the instance lock.
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = new _ISCRRowsetControllerEvents_SinkHelper();
                int tmpCookie = 0;
                // If Advise throws here, the helper is not added and the exception propagates
                // after the finally block releases the lock.
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // Only the totaller field is set; the delegate type differs per event, so each
                // helper field accepts only its own handler type.
                tmpSinkHelper.m_OnTotallerChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the totaller field. Helpers created by any other add method have that field
        /// null and fail the first condition.
        /// </summary>
        public void remove_OnTotallerChanged(_ISCRRowsetControllerEvents_OnTotallerChangedEventHandler RemovedDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int SinkIdx = 0;
                    int SinkCount = this.m_aEventSinkHelpers.Count;
                    if ((SinkIdx < SinkCount)) {
                        for (; (SinkIdx < SinkCount); SinkIdx = (SinkIdx + 1)) {
                            _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = ((_ISCRRowsetControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[SinkIdx]));
                            if (((tmpSinkHelper.m_OnTotallerChangedDelegate != null) 
                                        && tmpSinkHelper.m_OnTotallerChangedDelegate.Equals(RemovedDelegate))) {
                                this.m_aEventSinkHelpers.RemoveAt(SinkIdx);
                                this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                if ((SinkCount <= 1)) {
                                    // Reached only when this removal emptied the shared list;
                                    // releasing here and nulling both fields makes the next add of
                                    // any event call Init again.
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///The OnCacheStatusChanged event.
        ///</summary>
        public void add_OnCacheStatusChanged(_ISCRRowsetControllerEvents_OnCacheStatusChangedEventHandler NewDelegate) {
            // Instance lock shared with all the other event accessors in this class.
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = new _ISCRRowsetControllerEvents_SinkHelper();
                int tmpCookie = 0;
                // Each call produces a distinct cookie from the connection point, stored below so
                // the matching remove can unadvise this sink alone.
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // Only the cache-status field is populated; OnCacheStatusChanging uses a separate
                // field, so adding one does not affect removal of the other.
                tmpSinkHelper.m_OnCacheStatusChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first helper whose cache-status field equals the delegate. Helpers added
        /// through add_OnCacheStatusChanging are not matched here.
        /// </summary>
        public void remove_OnCacheStatusChanged(_ISCRRowsetControllerEvents_OnCacheStatusChangedEventHandler RemovedDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int SinkIdx = 0;
                    int SinkCount = this.m_aEventSinkHelpers.Count;
                    if ((SinkIdx < SinkCount)) {
                        for (; (SinkIdx < SinkCount); SinkIdx = (SinkIdx + 1)) {
                            _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = ((_ISCRRowsetControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[SinkIdx]));
                            if (((tmpSinkHelper.m_OnCacheStatusChangedDelegate != null) 
                                        && tmpSinkHelper.m_OnCacheStatusChangedDelegate.Equals(RemovedDelegate))) {
                                this.m_aEventSinkHelpers.RemoveAt(SinkIdx);
                                this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                // The release check uses the pre-removal total across all events;
                                // for example, SinkCount 3 leaves two helpers and keeps the
                                // connection point.
                                if ((SinkCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///The OnBrowseValuesChanged event.
        ///</summary>
        public void add_OnBrowseValuesChanged(_ISCRRowsetControllerEvents_OnBrowseValuesChangedEventHandler NewDelegate) {
            // Same lock as the rest, so the list is never mutated concurrently.
            System.Threading.Monitor.Enter(this);
            try {
                // After a full release both fields are null, so this check re-runs Init and
                // recreates the list before the Add below uses it.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = new _ISCRRowsetControllerEvents_SinkHelper();
                int tmpCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // Only the browse-values field is set, tying this helper to this event alone.
                tmpSinkHelper.m_OnBrowseValuesChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches only helpers whose browse-values field equals the delegate, removing the first
        /// one found.
        /// </summary>
        public void remove_OnBrowseValuesChanged(_ISCRRowsetControllerEvents_OnBrowseValuesChangedEventHandler RemovedDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int SinkIdx = 0;
                    int SinkCount = this.m_aEventSinkHelpers.Count;
                    if ((SinkIdx < SinkCount)) {
                        for (; (SinkIdx < SinkCount); SinkIdx = (SinkIdx + 1)) {
                            _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = ((_ISCRRowsetControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[SinkIdx]));
                            if (((tmpSinkHelper.m_OnBrowseValuesChangedDelegate != null) 
                                        && tmpSinkHelper.m_OnBrowseValuesChangedDelegate.Equals(RemovedDelegate))) {
                                this.m_aEventSinkHelpers.RemoveAt(SinkIdx);
                                this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                // Only when the shared list held a single helper before this
                                // removal are the connection point and the list dropped.
                                if ((SinkCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///The OnSearchResultChanged event.
        ///</summary>
        public void add_OnSearchResultChanged(_ISCRRowsetControllerEvents_OnSearchResultChangedEventHandler NewDelegate) {
            // Instance lock; the add and the Init it may trigger run as one step with respect to
            // the other accessors.
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = new _ISCRRowsetControllerEvents_SinkHelper();
                int tmpCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // Only the search-result field is assigned; the remaining fields stay null.
                tmpSinkHelper.m_OnSearchResultChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Scans the shared list for the first helper whose search-result field equals the delegate
        /// and unadvises its cookie.
        /// </summary>
        public void remove_OnSearchResultChanged(_ISCRRowsetControllerEvents_OnSearchResultChangedEventHandler RemovedDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int SinkIdx = 0;
                    int SinkCount = this.m_aEventSinkHelpers.Count;
                    if ((SinkIdx < SinkCount)) {
                        for (; (SinkIdx < SinkCount); SinkIdx = (SinkIdx + 1)) {
                            _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = ((_ISCRRowsetControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[SinkIdx]));
                            // Helpers for other events fail the null check, so an equal delegate
                            // stored under another event's field is never removed here.
                            if (((tmpSinkHelper.m_OnSearchResultChangedDelegate != null) 
                                        && tmpSinkHelper.m_OnSearchResultChangedDelegate.Equals(RemovedDelegate))) {
                                this.m_aEventSinkHelpers.RemoveAt(SinkIdx);
                                this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                if ((SinkCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///The OnCacheStatusChanging event.
        ///</summary>
        public void add_OnCacheStatusChanging(_ISCRRowsetControllerEvents_OnCacheStatusChangingEventHandler NewDelegate) {
            // Shares the instance lock with all other accessors of this provider.
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = new _ISCRRowsetControllerEvents_SinkHelper();
                int tmpCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // Only the cache-status-changing field is set; it is separate from the field
                // OnCacheStatusChanged uses.
                tmpSinkHelper.m_OnCacheStatusChangingDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches on the cache-status-changing field only, so an OnCacheStatusChanged subscription
        /// with an equal delegate is left in place.
        /// </summary>
        public void remove_OnCacheStatusChanging(_ISCRRowsetControllerEvents_OnCacheStatusChangingEventHandler RemovedDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int SinkIdx = 0;
                    int SinkCount = this.m_aEventSinkHelpers.Count;
                    if ((SinkIdx < SinkCount)) {
                        for (; (SinkIdx < SinkCount); SinkIdx = (SinkIdx + 1)) {
                            _ISCRRowsetControllerEvents_SinkHelper tmpSinkHelper = ((_ISCRRowsetControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[SinkIdx]));
                            if (((tmpSinkHelper.m_OnCacheStatusChangingDelegate != null) 
                                        && tmpSinkHelper.m_OnCacheStatusChangingDelegate.Equals(RemovedDelegate))) {
                                this.m_aEventSinkHelpers.RemoveAt(SinkIdx);
                                this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                // As in the other removes, the release happens only when this was
                                // the last helper of any event.
                                if ((SinkCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        ///Initializes a new instance of the _ISCRRowsetControllerEvents_EventProvider class.
        ///</summary>
        public _ISCRRowsetControllerEvents_EventProvider(object RCWObject) {
            // Stores the container without touching COM further; the first add performs the
            // connection point lookup through Init.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(RCWObject));
        }
        
        /// <summary>
        ///Dispose the current _ISCRRowsetControllerEvents_EventProvider object.
        ///</summary>
        public void Dispose() {
            // C# cannot call Finalize directly, so it is found on object by reflection and invoked
            // on this instance. The following SuppressFinalize stops the collector from finalizing
            // the object again.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
