/*
 * Connects COM connection-point events to .NET delegates for two event interfaces. Each provider
 * class wraps an object that implements IConnectionPointContainer and has an add_/remove_ method
 * pair for each event. The first add_ call looks up the connection point for one fixed interface
 * GUID. Each add_ creates a new sink helper, registers it with Advise, and stores the cookie and
 * the handler (in that event's field) in a list that all of the provider's events share. Each
 * remove_ unadvises the first sink holding an equal delegate, and when that sink was the last in
 * the list, releases the connection point and drops the list, so a later add_ starts over under
 * the instance lock. Warning 1591 (missing XML comments) is disabled around both classes.
 */
#pragma warning disable 1591

namespace CrystalReportsControllersLib {
    
    #pragma warning disable 1591

    /// <summary>
    /// Event provider for _ISCRDatabaseControllerEvents_Event with eleven events. Every event uses
    /// the same sink list and the same connection point, so subscriptions to different events
    /// affect when the shared connection point is released.
    /// </summary>
    internal sealed class _ISCRDatabaseControllerEvents_EventProvider : _ISCRDatabaseControllerEvents_Event, System.IDisposable {
        
        /// <summary>
        /// The source object passed to the constructor. Only Init reads it, to find the connection
        /// point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one _ISCRDatabaseControllerEvents_SinkHelper per successful add_ call, for all
        /// eleven events. It is null before the first add_ and again after the last sink is
        /// removed, and remove_ methods treat null as nothing to remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null means not looked up yet, or released after the last remove_. The add_ methods test
        /// this field to decide whether to call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Looks up the connection point and starts a fresh sink list. It is only reached under the
        /// lock from an add_ method while m_ConnectionPoint is null, which is also when
        /// m_aEventSinkHelpers is null.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            // These 16 bytes form the interface ID that is passed to FindConnectionPoint. The
            // Guid(byte[]) constructor requires exactly 16 bytes.
            System.Guid tempGuid = new System.Guid(new byte[] {
                    112, 
                    114, 
                    92, 
                    73, 
                    103, 
                    239, 
                    228, 
                    77, 
                    189, 
                    233, 
                    201, 
                    183, 
                    202, 
                    58, 
                    99, 
                    168});
            // The ComTypes declaration of FindConnectionPoint returns void, so a failing HRESULT
            // surfaces as an exception. In that case m_ConnectionPoint stays null, no list is
            // created, and the next add_ tries again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tempConnectionPoint));
            // The list is created only after the lookup succeeds, so the list and the connection
            // point are both set or both null.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Subscribes handler by giving it its own sink. Each call advises one more sink even if
        /// the same handler was already added, so a handler added twice has two sinks and needs two
        /// remove_ calls.
        /// </summary>
        public void add_OnChanged(_ISCRDatabaseControllerEvents_OnChangedEventHandler handler) {
            // Locking on the instance keeps concurrent add_ and remove_ calls from interleaving
            // Init, Advise and list updates.
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    // Lazy setup: the connection point is looked up on the first subscription, and
                    // again after the last sink was removed.
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                // Advise registers the sink with the COM source and returns a cookie. If Advise
                // throws, the sink never reaches the list.
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                // The cookie is kept on the sink because Unadvise in remove_ needs it to name this
                // registration.
                tempSinkHelper.m_dwCookie = tempInt;
                // Only this event's delegate field is set here. The remove_ methods match a sink
                // through the field of their own event.
                tempSinkHelper.m_OnChangedDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Scans the shared list for the first sink whose OnChanged delegate equals handler;
        /// delegate equality compares target and method. At most one sink is removed per call. A
        /// null handler, a handler that is not found, or a null list leaves everything unchanged.
        /// </summary>
        public void remove_OnChanged(_ISCRDatabaseControllerEvents_OnChangedEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    // The count is read before any removal. The loop breaks right after RemoveAt,
                    // so the shifted indices are never read.
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            // Sinks whose OnChanged field is null are skipped before Equals is
                            // called.
                            if (((tempSinkHelper.m_OnChangedDelegate != null) 
                                        && tempSinkHelper.m_OnChangedDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                // Unadvise with the stored cookie ends this sink's registration
                                // with the COM source.
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                // tempCount is the size before RemoveAt and counts sinks of every
                                // event, so release happens only when this was the last sink of
                                // any kind. Example: with one OnChanged sink and one OnAdded sink,
                                // removing OnChanged sees 2 and keeps the connection point;
                                // removing OnAdded then sees 1 and releases it.
                                if ((tempCount <= 1)) {
                                    // Drops the runtime wrapper's reference to the connection
                                    // point. Both fields are then nulled, so the next add_ runs
                                    // Init again.
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Stops at the first match, so a second identical subscription
                                // needs another remove_ call.
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Same steps as add_OnChanged, with the handler stored in the sink's OnAdded field. The
        /// new sink joins the shared list and connection point.
        /// </summary>
        public void add_OnAdded(_ISCRDatabaseControllerEvents_OnAddedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                // The returned cookie identifies this sink alone, even when other events already
                // have sinks on the same connection point.
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnAddedDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the first sink whose OnAdded delegate equals handler. The connection point is
        /// released only if the list held a single sink before the removal.
        /// </summary>
        public void remove_OnAdded(_ISCRDatabaseControllerEvents_OnAddedEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnAddedDelegate != null) 
                                        && tempSinkHelper.m_OnAddedDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                // A count of 1 here means the list is now empty, so nothing else
                                // depends on the connection point.
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds a new sink carrying the handler in its OnRemoved field, initializing the connection
        /// point first if it is null.
        /// </summary>
        public void add_OnRemoved(_ISCRDatabaseControllerEvents_OnRemovedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnRemovedDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes and unadvises the first sink whose OnRemoved delegate equals handler. Other
        /// events' sinks are left in place and still count toward keeping the connection point.
        /// </summary>
        public void remove_OnRemoved(_ISCRDatabaseControllerEvents_OnRemovedEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnRemovedDelegate != null) 
                                        && tempSinkHelper.m_OnRemovedDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Registers the handler on a fresh sink through its OnChanging field. Duplicate calls
        /// register duplicate sinks.
        /// </summary>
        public void add_OnChanging(_ISCRDatabaseControllerEvents_OnChangingEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnChangingDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Same search and release rule as remove_OnChanged, matching on the OnChanging field.
        /// </summary>
        public void remove_OnChanging(_ISCRDatabaseControllerEvents_OnChangingEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnChangingDelegate != null) 
                                        && tempSinkHelper.m_OnChangingDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                // Release depends on the total count for all events, not on how
                                // many OnChanging sinks there are.
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes to OnAdding with a new advised sink. The cookie is stored before the sink is
        /// added to the list.
        /// </summary>
        public void add_OnAdding(_ISCRDatabaseControllerEvents_OnAddingEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnAddingDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Unsubscribes the first OnAdding sink whose delegate equals handler. Nothing happens if
        /// none matches or the list is null.
        /// </summary>
        public void remove_OnAdding(_ISCRDatabaseControllerEvents_OnAddingEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnAddingDelegate != null) 
                                        && tempSinkHelper.m_OnAddingDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes to OnRemoving by advising a new sink, running Init first when the connection
        /// point is null.
        /// </summary>
        public void add_OnRemoving(_ISCRDatabaseControllerEvents_OnRemovingEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnRemovingDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Unsubscribes the first matching OnRemoving sink, and releases the shared connection
        /// point if that sink was the only one left.
        /// </summary>
        public void remove_OnRemoving(_ISCRDatabaseControllerEvents_OnRemovingEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnRemovingDelegate != null) 
                                        && tempSinkHelper.m_OnRemovingDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds an OnBeginTransaction subscription on its own sink. Like every add_ here, it shares
        /// one connection point with the other events.
        /// </summary>
        public void add_OnBeginTransaction(_ISCRDatabaseControllerEvents_OnBeginTransactionEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnBeginTransactionDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes one OnBeginTransaction sink whose delegate equals handler. Its cookie was
        /// recorded by add_OnBeginTransaction.
        /// </summary>
        public void remove_OnBeginTransaction(_ISCRDatabaseControllerEvents_OnBeginTransactionEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnBeginTransactionDelegate != null) 
                                        && tempSinkHelper.m_OnBeginTransactionDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes to OnEndTransaction with a new sink and cookie under the instance lock.
        /// </summary>
        public void add_OnEndTransaction(_ISCRDatabaseControllerEvents_OnEndTransactionEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnEndTransactionDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the first OnEndTransaction sink equal to handler. When the list had one entry
        /// before the removal, both fields return to null.
        /// </summary>
        public void remove_OnEndTransaction(_ISCRDatabaseControllerEvents_OnEndTransactionEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnEndTransactionDelegate != null) 
                                        && tempSinkHelper.m_OnEndTransactionDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes to OnAliasChanged by advising a new sink that carries the handler in its
        /// OnAliasChanged field.
        /// </summary>
        public void add_OnAliasChanged(_ISCRDatabaseControllerEvents_OnAliasChangedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnAliasChangedDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Unsubscribes the first OnAliasChanged sink whose delegate equals handler, using the same
        /// scan, unadvise and release steps as the other remove_ methods.
        /// </summary>
        public void remove_OnAliasChanged(_ISCRDatabaseControllerEvents_OnAliasChangedEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnAliasChangedDelegate != null) 
                                        && tempSinkHelper.m_OnAliasChangedDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes to OnDataSourceChanging with its own advised sink, initializing lazily as the
        /// other add_ methods do.
        /// </summary>
        public void add_OnDataSourceChanging(_ISCRDatabaseControllerEvents_OnDataSourceChangingEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnDataSourceChangingDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes one OnDataSourceChanging sink matching handler. The check before the loop makes
        /// an empty list skip the do-while body.
        /// </summary>
        public void remove_OnDataSourceChanging(_ISCRDatabaseControllerEvents_OnDataSourceChangingEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnDataSourceChangingDelegate != null) 
                                        && tempSinkHelper.m_OnDataSourceChangingDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Subscribes to OnDataSourceChanged with its own advised sink and cookie.
        /// </summary>
        public void add_OnDataSourceChanged(_ISCRDatabaseControllerEvents_OnDataSourceChangedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = new _ISCRDatabaseControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnDataSourceChangedDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes one OnDataSourceChanged sink matching handler, then releases the connection
        /// point if the list held a single sink before the removal.
        /// </summary>
        public void remove_OnDataSourceChanged(_ISCRDatabaseControllerEvents_OnDataSourceChangedEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRDatabaseControllerEvents_SinkHelper tempSinkHelper = ((_ISCRDatabaseControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnDataSourceChangedDelegate != null) 
                                        && tempSinkHelper.m_OnDataSourceChangedDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                // Because the list is shared, the last remove_ of any event
                                // releases the connection point for all of them.
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Only casts the parent to IConnectionPointContainer. For a COM object this queries the
        /// interface and throws InvalidCastException if it is not supported. No connection point is
        /// looked up until the first add_.
        /// </summary>
        public _ISCRDatabaseControllerEvents_EventProvider(object parentObject) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(parentObject));
        }
        
        /// <summary>
        /// Invokes Object's non-public Finalize on this instance through reflection, then calls
        /// SuppressFinalize so the garbage collector does not queue the instance for finalization
        /// afterwards. Sink registrations are undone only through remove_ calls.
        /// </summary>
        public void Dispose() {
            // Instance and NonPublic are both needed because Finalize is a protected instance
            // method on System.Object.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// Event provider for _ISCRCustomFunctionControllerEvents_Event, using the same scheme as the
    /// class above but with two events, OnChanged and OnChanging. Both events share one sink list
    /// and one connection point.
    /// </summary>
    internal sealed class _ISCRCustomFunctionControllerEvents_EventProvider : _ISCRCustomFunctionControllerEvents_Event, System.IDisposable {
        
        /// <summary>
        /// The container cast from the constructor argument. Only Init reads it.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one _ISCRCustomFunctionControllerEvents_SinkHelper per subscription to either
        /// event. It is null before the first add_ and after the last remove_.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Null until the first add_ and again after the last sink is removed, which triggers Init
        /// on the next add_.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Finds the connection point for this class's own 16-byte interface ID and creates an
        /// empty sink list. It is only called from add_ methods, under the lock.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            System.Guid tempGuid = new System.Guid(new byte[] {
                    60, 
                    112, 
                    104, 
                    61, 
                    113, 
                    163, 
                    242, 
                    76, 
                    129, 
                    246, 
                    181, 
                    239, 
                    230, 
                    152, 
                    37, 
                    42});
            // A failed lookup throws before either field is assigned, so m_ConnectionPoint stays
            // null and the next add_ retries.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
            m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tempConnectionPoint));
            // The list is created only after a successful lookup, so the two fields stay null or
            // non-null together.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Advises a new sink for OnChanged and stores its cookie and handler. Each call adds a
        /// separate registration, even for a handler already added.
        /// </summary>
        public void add_OnChanged(_ISCRCustomFunctionControllerEvents_OnChangedEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRCustomFunctionControllerEvents_SinkHelper tempSinkHelper = new _ISCRCustomFunctionControllerEvents_SinkHelper();
                int tempInt = 0;
                // If Advise throws, the sink is never listed and no cookie is recorded.
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnChangedDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Finds the first sink whose OnChanged delegate equals handler, removes it from the list
        /// and unadvises it by cookie. At most one sink goes per call.
        /// </summary>
        public void remove_OnChanged(_ISCRCustomFunctionControllerEvents_OnChangedEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRCustomFunctionControllerEvents_SinkHelper tempSinkHelper = ((_ISCRCustomFunctionControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnChangedDelegate != null) 
                                        && tempSinkHelper.m_OnChangedDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                // tempCount is the size before removal and includes OnChanging
                                // sinks. With one sink of each event, the first removal sees 2 and
                                // keeps the connection point; the second sees 1 and releases it.
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Advises a new sink for OnChanging on the connection point shared with OnChanged.
        /// </summary>
        public void add_OnChanging(_ISCRCustomFunctionControllerEvents_OnChangingEventHandler handler) {
            lock (this) {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRCustomFunctionControllerEvents_SinkHelper tempSinkHelper = new _ISCRCustomFunctionControllerEvents_SinkHelper();
                int tempInt = 0;
                this.m_ConnectionPoint.Advise(tempSinkHelper, out tempInt);
                tempSinkHelper.m_dwCookie = tempInt;
                tempSinkHelper.m_OnChangingDelegate = handler;
                this.m_aEventSinkHelpers.Add(tempSinkHelper);
            }
        }
        
        /// <summary>
        /// Removes the first OnChanging sink equal to handler. A null list, an empty list or a
        /// handler that is not found changes nothing.
        /// </summary>
        public void remove_OnChanging(_ISCRCustomFunctionControllerEvents_OnChangingEventHandler handler) {
            lock (this) {
                if ((this.m_aEventSinkHelpers != null)) {
                    int tempCount = this.m_aEventSinkHelpers.Count;
                    int tempInt = 0;
                    if ((0 < tempCount)) {
                        do {
                            _ISCRCustomFunctionControllerEvents_SinkHelper tempSinkHelper = ((_ISCRCustomFunctionControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[tempInt]));
                            if (((tempSinkHelper.m_OnChangingDelegate != null) 
                                        && tempSinkHelper.m_OnChangingDelegate.Equals(handler))) {
                                this.m_aEventSinkHelpers.RemoveAt(tempInt);
                                this.m_ConnectionPoint.Unadvise(tempSinkHelper.m_dwCookie);
                                // The connection point is released and both fields are nulled, so
                                // a later add_ starts again from Init.
                                if ((tempCount <= 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            tempInt = (tempInt + 1);
                        }
                        while ((tempInt < tempCount));
                    }
                }
            }
        }
        
        /// <summary>
        /// Casts the parent to IConnectionPointContainer, which throws if the interface is not
        /// supported. The connection point lookup waits for the first add_.
        /// </summary>
        public _ISCRCustomFunctionControllerEvents_EventProvider(object parentObject) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(parentObject));
        }
        
        /// <summary>
        /// Same reflective Finalize call followed by SuppressFinalize as the database provider.
        /// Sinks that are still advised are left as they are.
        /// </summary>
        public void Dispose() {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    #pragma warning restore 1591
}
#pragma warning restore 1591
