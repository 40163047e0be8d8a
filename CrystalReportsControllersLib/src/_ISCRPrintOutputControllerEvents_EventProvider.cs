/*
 * Bridges the COM object's outgoing events to .NET delegates for two events, OnChanged and
 * OnChanging. Each added handler gets its own sink helper, which is registered with the COM
 * connection point. The cookie that registration returns is kept, so removing the same delegate
 * later unregisters exactly that sink. Init looks up the connection point lazily on the first add,
 * from the container passed to the constructor. The connection point is released when the last
 * sink is removed, and the next add looks it up again. Every add and remove locks on the provider
 * instance, so the helper list and the connection point change under one lock.
 */
namespace CrystalReportsControllersLib {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///The _ISCRPrintOutputControllerEvents_EventProvider is used to provide the client 
    ///with access to the IConnectionPoint's associated with the event interfaces and 
    ///implements the IDispose pattern to allow users to release event handling.
    ///</summary>
    internal sealed partial class _ISCRPrintOutputControllerEvents_EventProvider : _ISCRPrintOutputControllerEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Set once by the constructor; Init queries it each time the connection point has to be
        /// found again.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink helper per successful add, in the order added. It is null before the
        /// first add and again after the last removal, at the same moments as m_ConnectionPoint.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Non-null from the first add until the last sink is removed; the remove methods call
        /// Unadvise on it with each helper's cookie.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Runs only under the instance lock and only while m_ConnectionPoint is null, when the
        /// helper list is null too, so starting a new empty list discards nothing.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            // FindConnectionPoint takes the interface ID of the outgoing event interface; the ID
            // is built here from 16 bytes in the byte order System.Guid expects.
            System.Guid tmpGuid = new System.Guid(new byte[] {
                        106,
                        61,
                        93,
                        1,
                        102,
                        4,
                        153,
                        67,
                        145,
                        105,
                        3,
                        127,
                        45,
                        19,
                        209,
                        237});
            // The ComTypes signature returns nothing, so a failure comes back as an exception and
            // leaves Init before either field is assigned.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tempConnectionPoint));
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        ///The OnChanged event.
        ///</summary>
        public void add_OnChanged(_ISCRPrintOutputControllerEvents_OnChangedEventHandler NewDelegate) {
            // Locks on this instance so that concurrent adds and removes cannot interleave on the
            // helper list or the connection point.
            System.Threading.Monitor.Enter(this);
            try {
                // This is true on the first add and again after the last sink was removed.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                // Each delegate gets its own helper and its own Advise, so adding the same
                // delegate twice produces two advised sinks and needs two removals.
                _ISCRPrintOutputControllerEvents_SinkHelper tmpSinkHelper = new _ISCRPrintOutputControllerEvents_SinkHelper();
                int tmpCookie = 0;
                // Advise hands the helper to the COM object as an event sink and returns the
                // cookie that Unadvise needs later. If it throws, nothing is added to the list.
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                // Only the OnChanged field is set. Because OnChanging stays null,
                // remove_OnChanging skips this helper.
                tmpSinkHelper.m_OnChangedDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes only the first helper whose OnChanged delegate equals the argument by delegate
        /// equality (same target and method). An unknown delegate, or a call before any add,
        /// changes nothing.
        /// </summary>
        public void remove_OnChanged(_ISCRPrintOutputControllerEvents_OnChangedEventHandler RemovedDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int SinkIdx = 0;
                    // Count is read before RemoveAt, so SinkCount is the size before removal. The
                    // loop breaks right after removing, so the shrunken list is never indexed.
                    int SinkCount = this.m_aEventSinkHelpers.Count;
                    if ((SinkIdx < SinkCount)) {
                        for (; (SinkIdx < SinkCount); SinkIdx = (SinkIdx + 1)) {
                            _ISCRPrintOutputControllerEvents_SinkHelper tmpSinkHelper = ((_ISCRPrintOutputControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[SinkIdx]));
                            if (((tmpSinkHelper.m_OnChangedDelegate != null) 
                                        && tmpSinkHelper.m_OnChangedDelegate.Equals(RemovedDelegate))) {
                                this.m_aEventSinkHelpers.RemoveAt(SinkIdx);
                                this.m_ConnectionPoint.Unadvise(tmpSinkHelper.m_dwCookie);
                                // A SinkCount of 1 means the list has just become empty. Both
                                // events share the list: with one OnChanged helper and one
                                // OnChanging helper, SinkCount is 2, so removing either one keeps
                                // the connection point.
                                if ((SinkCount <= 1)) {
                                    // Drops the wrapper's reference to the connection point and
                                    // nulls both fields, so the next add runs Init again.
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
        ///The OnChanging event.
        ///</summary>
        public void add_OnChanging(_ISCRPrintOutputControllerEvents_OnChangingEventHandler NewDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ISCRPrintOutputControllerEvents_SinkHelper tmpSinkHelper = new _ISCRPrintOutputControllerEvents_SinkHelper();
                int tmpCookie = 0;
                this.m_ConnectionPoint.Advise(tmpSinkHelper, out tmpCookie);
                tmpSinkHelper.m_dwCookie = tmpCookie;
                tmpSinkHelper.m_OnChangingDelegate = NewDelegate;
                this.m_aEventSinkHelpers.Add(tmpSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Works like remove_OnChanged but matches on the OnChanging field; helpers added for
        /// OnChanged have that field null and are skipped.
        /// </summary>
        public void remove_OnChanging(_ISCRPrintOutputControllerEvents_OnChangingEventHandler RemovedDelegate) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int SinkIdx = 0;
                    int SinkCount = this.m_aEventSinkHelpers.Count;
                    if ((SinkIdx < SinkCount)) {
                        for (; (SinkIdx < SinkCount); SinkIdx = (SinkIdx + 1)) {
                            _ISCRPrintOutputControllerEvents_SinkHelper tmpSinkHelper = ((_ISCRPrintOutputControllerEvents_SinkHelper)(this.m_aEventSinkHelpers[SinkIdx]));
                            if (((tmpSinkHelper.m_OnChangingDelegate != null) 
                                        && tmpSinkHelper.m_OnChangingDelegate.Equals(RemovedDelegate))) {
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
        ///Initializes a new instance of the _ISCRPrintOutputControllerEvents_EventProvider class.
        ///</summary>
        public _ISCRPrintOutputControllerEvents_EventProvider(object RCWObject) {
            // Only stores the container; an object that does not implement the interface makes
            // this cast throw. The connection point is not looked up until the first add.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(RCWObject));
        }
        
        /// <summary>
        ///Dispose the current _ISCRPrintOutputControllerEvents_EventProvider object.
        ///</summary>
        public void Dispose() {
            // Finalize is protected and cannot be called directly from C#, so it is fetched from
            // object through reflection and invoked on this instance. SuppressFinalize then keeps
            // the collector from running it again.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
