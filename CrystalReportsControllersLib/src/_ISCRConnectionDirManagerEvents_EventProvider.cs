/*
 * Subscribes .NET delegates to a COM object's outgoing event interface through the standard
 * connection-point mechanism. Every add method lazily calls Init to locate the connection point on
 * the container passed to the constructor, then registers a new sink helper with Advise and stores
 * it in one list shared by all six events. Every remove method searches that list for the first
 * helper holding an equal delegate for that event, calls Unadvise with its cookie, and releases
 * the connection point once the list empties. All add and remove calls lock on the instance, so
 * the list and the connection point change under one monitor.
 */
#pragma warning disable 1591

namespace CrystalReportsControllersLib
{
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System;
    using System.Collections;
    using System.Threading;
    
    
    internal sealed partial class _ISCRConnectionDirManagerEvents_EventProvider : _ISCRConnectionDirManagerEvents_Event, System.IDisposable
    {
        /// <summary>
        /// Source object as received by the constructor; Init queries it for the connection point
        /// each time m_ConnectionPoint has been reset to null.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Sink helpers for all six events in one list, one helper per add call; null until Init
        /// runs and again after the last helper is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;

        /// <summary>
        /// Connection point for the event interface; null before the first add and after the last
        /// remove, which the add methods use as the cue to call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Called only from the add methods while the lock is held and only when m_ConnectionPoint
        /// is null, so the list is created exactly when a new connection point is obtained.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
            System.Guid CLSID_EventSource = new System.Guid(new byte[] { 0xc3, 0xd5, 0x4c, 0x62, 0x0f, 0x5c, 0xd3, 0x11, 0x9d, 0x99, 0x00, 0x90, 0x27, 0x41, 0xee, 0x80});
            // The ref parameter comes from the COM signature. If this call throws, neither field
            // is assigned, so the next add call runs Init again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref CLSID_EventSource, out pCP);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pCP));
            // A fresh list replaces any earlier one; after a full unsubscribe the old list is
            // already null, so nothing is lost here.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Adds one handler: each call creates its own sink and its own COM connection. Adding the
        /// same delegate twice yields two sinks, and two remove calls are then needed.
        /// </summary>
        public void add_OnDirectoryStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryStructureChangedEventHandler fpTargetMethod)
        {
            // Locking on this serializes every add and remove on the instance, keeping the list
            // and the connection point consistent with each other.
            Monitor.Enter(this);
            try
            {
                // A null connection point means either no subscription has happened yet or the
                // last one was removed; both cases need a new lookup and a new list.
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ISCRConnectionDirManagerEvents_SinkHelper aEventSinkHelper = new _ISCRConnectionDirManagerEvents_SinkHelper();
                int cookie = 0;
                // Advise is called before the helper is stored, so if it throws, the list is left
                // unchanged. The returned cookie is the only handle Unadvise accepts later.
                this.m_ConnectionPoint.Advise(aEventSinkHelper, out cookie);
                aEventSinkHelper.m_dwCookie = cookie;
                // Only this event's delegate field is filled; the remove methods rely on that
                // field to tell which event a helper belongs to.
                aEventSinkHelper.m_OnDirectoryStructureChangedDelegate = fpTargetMethod;
                this.m_aEventSinkHelpers.Add(aEventSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Unsubscribes one handler. If no helper holds an equal delegate, or the list is null
        /// because nothing is subscribed, the call does nothing.
        /// </summary>
        public void remove_OnDirectoryStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryStructureChangedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    // The count is read once before the loop; this is safe because the loop breaks
                    // immediately after removing an entry, so indices never shift mid-scan.
                    if ((0 < cnt))
                    {
                        do 
                        {
                            _ISCRConnectionDirManagerEvents_SinkHelper aSink = ((_ISCRConnectionDirManagerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Delegate.Equals compares target and method, so an equal but
                            // separately created delegate still matches. Helpers registered for
                            // other events have null in this field and are skipped.
                            if (((aSink.m_OnDirectoryStructureChangedDelegate != null) 
                                        && aSink.m_OnDirectoryStructureChangedDelegate.Equals(fpTargetMethod)))
                            {
                                // The helper leaves the list before Unadvise; the loop ends right
                                // after, so only the first matching helper is removed.
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(aSink.m_dwCookie);
                                // cnt is the size before removal, so 1 means the list is now
                                // empty. Example: with two handlers subscribed, the first remove
                                // sees cnt 2 and keeps the connection point; the second sees cnt 1
                                // and releases it.
                                if ((cnt == 1))
                                {
                                    // Releases the runtime wrapper for the connection point, then
                                    // nulls both fields so a later add goes back through Init.
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same flow as add_OnDirectoryStructureChanged, but the delegate is stored in the helper's
        /// OnDirectoryItemStructureChanged field.
        /// </summary>
        public void add_OnDirectoryItemStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryItemStructureChangedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ISCRConnectionDirManagerEvents_SinkHelper aEventSinkHelper = new _ISCRConnectionDirManagerEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(aEventSinkHelper, out cookie);
                aEventSinkHelper.m_dwCookie = cookie;
                aEventSinkHelper.m_OnDirectoryItemStructureChangedDelegate = fpTargetMethod;
                this.m_aEventSinkHelpers.Add(aEventSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same search-and-Unadvise flow as remove_OnDirectoryStructureChanged, matching only
        /// helpers whose OnDirectoryItemStructureChanged field holds an equal delegate.
        /// </summary>
        public void remove_OnDirectoryItemStructureChanged(_ISCRConnectionDirManagerEvents_OnDirectoryItemStructureChangedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt))
                    {
                        do 
                        {
                            _ISCRConnectionDirManagerEvents_SinkHelper aSink = ((_ISCRConnectionDirManagerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((aSink.m_OnDirectoryItemStructureChangedDelegate != null) 
                                        && aSink.m_OnDirectoryItemStructureChangedDelegate.Equals(fpTargetMethod)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(aSink.m_dwCookie);
                                if ((cnt == 1))
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Registers a sink whose OnConnectionDirectoryFetched field holds the handler; it gets its
        /// own cookie, independent of sinks for other events.
        /// </summary>
        public void add_OnConnectionDirectoryFetched(_ISCRConnectionDirManagerEvents_OnConnectionDirectoryFetchedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ISCRConnectionDirManagerEvents_SinkHelper aEventSinkHelper = new _ISCRConnectionDirManagerEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(aEventSinkHelper, out cookie);
                aEventSinkHelper.m_dwCookie = cookie;
                aEventSinkHelper.m_OnConnectionDirectoryFetchedDelegate = fpTargetMethod;
                this.m_aEventSinkHelpers.Add(aEventSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first helper whose OnConnectionDirectoryFetched delegate matches. Helpers
        /// for other events still count toward cnt, so the connection point stays alive while any
        /// of them remain.
        /// </summary>
        public void remove_OnConnectionDirectoryFetched(_ISCRConnectionDirManagerEvents_OnConnectionDirectoryFetchedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt))
                    {
                        do 
                        {
                            _ISCRConnectionDirManagerEvents_SinkHelper aSink = ((_ISCRConnectionDirManagerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((aSink.m_OnConnectionDirectoryFetchedDelegate != null) 
                                        && aSink.m_OnConnectionDirectoryFetchedDelegate.Equals(fpTargetMethod)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(aSink.m_dwCookie);
                                if ((cnt == 1))
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same lazy Init, Advise and list append as the other add methods, filling the
        /// OnDirectoryItemChildrenFetched field.
        /// </summary>
        public void add_OnDirectoryItemChildrenFetched(_ISCRConnectionDirManagerEvents_OnDirectoryItemChildrenFetchedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ISCRConnectionDirManagerEvents_SinkHelper aEventSinkHelper = new _ISCRConnectionDirManagerEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(aEventSinkHelper, out cookie);
                aEventSinkHelper.m_dwCookie = cookie;
                aEventSinkHelper.m_OnDirectoryItemChildrenFetchedDelegate = fpTargetMethod;
                this.m_aEventSinkHelpers.Add(aEventSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Matches only on the OnDirectoryItemChildrenFetched field; releases the connection point
        /// only if this was the last helper of any event.
        /// </summary>
        public void remove_OnDirectoryItemChildrenFetched(_ISCRConnectionDirManagerEvents_OnDirectoryItemChildrenFetchedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt))
                    {
                        do 
                        {
                            _ISCRConnectionDirManagerEvents_SinkHelper aSink = ((_ISCRConnectionDirManagerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((aSink.m_OnDirectoryItemChildrenFetchedDelegate != null) 
                                        && aSink.m_OnDirectoryItemChildrenFetchedDelegate.Equals(fpTargetMethod)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(aSink.m_dwCookie);
                                if ((cnt == 1))
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Creates one sink for the OnTableFieldsFetched handler and records the cookie from
        /// Advise.
        /// </summary>
        public void add_OnTableFieldsFetched(_ISCRConnectionDirManagerEvents_OnTableFieldsFetchedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ISCRConnectionDirManagerEvents_SinkHelper aEventSinkHelper = new _ISCRConnectionDirManagerEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(aEventSinkHelper, out cookie);
                aEventSinkHelper.m_dwCookie = cookie;
                aEventSinkHelper.m_OnTableFieldsFetchedDelegate = fpTargetMethod;
                this.m_aEventSinkHelpers.Add(aEventSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Same removal rules as the other remove methods: first match only, no action when nothing
        /// matches, full reset when the list empties.
        /// </summary>
        public void remove_OnTableFieldsFetched(_ISCRConnectionDirManagerEvents_OnTableFieldsFetchedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt))
                    {
                        do 
                        {
                            _ISCRConnectionDirManagerEvents_SinkHelper aSink = ((_ISCRConnectionDirManagerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((aSink.m_OnTableFieldsFetchedDelegate != null) 
                                        && aSink.m_OnTableFieldsFetchedDelegate.Equals(fpTargetMethod)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(aSink.m_dwCookie);
                                if ((cnt == 1))
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Creates one sink for the OnTablesFetched handler; as in the other add methods, the
        /// helper is stored only after Advise succeeds.
        /// </summary>
        public void add_OnTablesFetched(_ISCRConnectionDirManagerEvents_OnTablesFetchedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_ConnectionPoint == null))
                {
                    this.Init();
                }
                _ISCRConnectionDirManagerEvents_SinkHelper aEventSinkHelper = new _ISCRConnectionDirManagerEvents_SinkHelper();
                int cookie = 0;
                this.m_ConnectionPoint.Advise(aEventSinkHelper, out cookie);
                aEventSinkHelper.m_dwCookie = cookie;
                aEventSinkHelper.m_OnTablesFetchedDelegate = fpTargetMethod;
                this.m_aEventSinkHelpers.Add(aEventSinkHelper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Last of the six removal methods; behaves like the others, keyed on the OnTablesFetched
        /// field.
        /// </summary>
        public void remove_OnTablesFetched(_ISCRConnectionDirManagerEvents_OnTablesFetchedEventHandler fpTargetMethod)
        {
            Monitor.Enter(this);
            try
            {
                if ((this.m_aEventSinkHelpers != null))
                {
                    int cnt = this.m_aEventSinkHelpers.Count;
                    int index = 0;
                    if ((0 < cnt))
                    {
                        do 
                        {
                            _ISCRConnectionDirManagerEvents_SinkHelper aSink = ((_ISCRConnectionDirManagerEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((aSink.m_OnTablesFetchedDelegate != null) 
                                        && aSink.m_OnTablesFetchedDelegate.Equals(fpTargetMethod)))
                            {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(aSink.m_dwCookie);
                                if ((cnt == 1))
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < cnt));
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The cast throws InvalidCastException if pContainer does not implement
        /// IConnectionPointContainer. No connection point is looked up until the first add call.
        /// </summary>
        public _ISCRConnectionDirManagerEvents_EventProvider(object pContainer)
        {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(pContainer));
        }
        
        public void Dispose()
        {
            // MethodInfo.Invoke dispatches virtually, so this runs this type's Finalize override
            // if one is declared, and object's empty one otherwise.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // Having run finalization explicitly, this stops the garbage collector from running
            // the finalizer a second time.
            System.GC.SuppressFinalize(this);
        }
    }
}
#pragma warning restore 1591
