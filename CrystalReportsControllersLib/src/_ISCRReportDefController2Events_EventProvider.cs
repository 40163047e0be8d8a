/*
 * Connects .NET event handlers to a COM object's outgoing event interface through the standard
 * connection-point mechanism. The constructor keeps the object's IConnectionPointContainer, and
 * the first handler attached to any of the eight events makes Init look up the single connection
 * point that every later add reuses. Each add wraps its one delegate in a fresh sink helper,
 * advises the connection point with it and records the returned cookie, so every subscription is
 * its own COM connection. A remove unadvises the matching helper, and removing the last helper of
 * any event releases the connection point and clears the list, so the next add runs Init again.
 * All adds and removes lock on the instance, which guards the shared list and connection-point
 * fields.
 */
namespace CrystalReportsControllersLib
{
    internal sealed partial class _ISCRReportDefController2Events_EventProvider : _ISCRReportDefController2Events_Event, System.IDisposable
    {
        /// <summary>
        /// The cast throws InvalidCastException when the object does not expose
        /// IConnectionPointContainer, so a wrong object fails here rather than at the first
        /// subscription; no connection point is looked up until a handler is added.
        /// </summary>
        public _ISCRReportDefController2Events_EventProvider(object container)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)container;
        }

        /// <summary>
        /// Runs only from an add accessor, inside its lock, while m_ConnectionPoint is null: on
        /// first use or after the last handler was removed. It builds the interface identifier from
        /// the fixed 16 bytes, asks the container for the matching connection point and starts a
        /// new empty helper list, replacing any earlier one.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tmp;
            System.Guid guid = new System.Guid(new byte[] {
            0x7d,
            0xf3,
            0xee,
            0xf5,
            0x02,
            0x8b,
            0x70,
            0x45,
            0xa9,
            0x98,
            0x61,
            0x7d,
            0x86,
            0x97,
            0x9a,
            0x29});
            // A failing result from FindConnectionPoint surfaces as an exception, leaving
            // m_ConnectionPoint null and the list unset, so the add that triggered Init fails and
            // the next add tries Init again.
            m_ConnectionPointContainer.FindConnectionPoint(ref guid, out tmp);
            m_ConnectionPoint = (System.Runtime.InteropServices.ComTypes.IConnectionPoint)tmp;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Every add and remove in this class follows the pattern shown here; the other seven
        /// events differ only in which helper delegate field they set and compare.
        /// </summary>
        public event _ISCRReportDefController2Events_OnChangedEventHandler OnChanged
        {
            add
            {
                // Locking the instance makes the null checks, Init, Advise and list changes one
                // step, so two threads cannot both run Init or interleave a removal with an add.
                lock (this)
                {
                    // Lazy connection: no COM connection exists until the first handler of any
                    // event is attached.
                    if (m_ConnectionPoint == null) Init();
                    _ISCRReportDefController2Events_SinkHelper helper = new _ISCRReportDefController2Events_SinkHelper();
                    int cookie;
                    // The helper becomes a sink on the COM object; the cookie returned is the only
                    // handle that can later undo this registration through Unadvise.
                    m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    // Each helper carries just this one delegate; its other delegate fields stay
                    // null, which is what lets the remove loops of the other events skip it.
                    helper.m_OnChangedDelegate = value;
                    // The list holds the helper and its cookie so a later remove can find it; if
                    // Advise throws, the helper is never added.
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    // A null list means no handler was ever attached or the last one has already
                    // been removed, so removing anything then does nothing.
                    if (m_aEventSinkHelpers == null) return;
                    // len is read before RemoveAt and the loop breaks right after a removal, so
                    // the shrinking list is never indexed past its end.
                    int len = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < len; i++)
                    {
                        _ISCRReportDefController2Events_SinkHelper helper = (_ISCRReportDefController2Events_SinkHelper)m_aEventSinkHelpers[i];
                        // The first helper whose OnChanged delegate equals value is removed; if
                        // the same handler was added twice, one remove undoes only one of the two
                        // connections, and a handler never added leaves everything unchanged.
                        if (helper.m_OnChangedDelegate != null && helper.m_OnChangedDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            // The helper is already out of the list, so if Unadvise throws, the
                            // list no longer tracks that connection.
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // len is the count before removal, so 1 means the list is now empty.
                            // Example: with one OnChanged and one OnAdded handler, removing the
                            // OnAdded one sees len 2 and keeps the connection; removing the
                            // OnChanged one then sees len 1 and tears it down.
                            if (len == 1)
                            {
                                // Releasing the runtime-callable wrapper drops this side's
                                // reference to the connection point; nulling both fields returns
                                // the provider to its unconnected state so the next add calls
                                // Init.
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same flow as OnChanged using the OnAdded delegate field; helpers of all events share one
        /// list, so removing the last handler of any event releases the shared connection point.
        /// </summary>
        public event _ISCRReportDefController2Events_OnAddedEventHandler OnAdded
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    _ISCRReportDefController2Events_SinkHelper helper = new _ISCRReportDefController2Events_SinkHelper();
                    int cookie;
                    m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_OnAddedDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int len = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < len; i++)
                    {
                        _ISCRReportDefController2Events_SinkHelper helper = (_ISCRReportDefController2Events_SinkHelper)m_aEventSinkHelpers[i];
                        if (helper.m_OnAddedDelegate != null && helper.m_OnAddedDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (len == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same flow as OnChanged, storing and matching the handler in the helper's OnRemoved
        /// delegate field.
        /// </summary>
        public event _ISCRReportDefController2Events_OnRemovedEventHandler OnRemoved
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    _ISCRReportDefController2Events_SinkHelper helper = new _ISCRReportDefController2Events_SinkHelper();
                    int cookie;
                    m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_OnRemovedDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int len = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < len; i++)
                    {
                        _ISCRReportDefController2Events_SinkHelper helper = (_ISCRReportDefController2Events_SinkHelper)m_aEventSinkHelpers[i];
                        if (helper.m_OnRemovedDelegate != null && helper.m_OnRemovedDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (len == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same flow as OnChanged, storing and matching the handler in the helper's OnChanging
        /// delegate field.
        /// </summary>
        public event _ISCRReportDefController2Events_OnChangingEventHandler OnChanging
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    _ISCRReportDefController2Events_SinkHelper helper = new _ISCRReportDefController2Events_SinkHelper();
                    int cookie;
                    m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_OnChangingDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int len = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < len; i++)
                    {
                        _ISCRReportDefController2Events_SinkHelper helper = (_ISCRReportDefController2Events_SinkHelper)m_aEventSinkHelpers[i];
                        if (helper.m_OnChangingDelegate != null && helper.m_OnChangingDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (len == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same flow as OnChanged, storing and matching the handler in the helper's OnAdding
        /// delegate field.
        /// </summary>
        public event _ISCRReportDefController2Events_OnAddingEventHandler OnAdding
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    _ISCRReportDefController2Events_SinkHelper helper = new _ISCRReportDefController2Events_SinkHelper();
                    int cookie;
                    m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_OnAddingDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int len = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < len; i++)
                    {
                        _ISCRReportDefController2Events_SinkHelper helper = (_ISCRReportDefController2Events_SinkHelper)m_aEventSinkHelpers[i];
                        if (helper.m_OnAddingDelegate != null && helper.m_OnAddingDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (len == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same flow as OnChanged, storing and matching the handler in the helper's OnRemoving
        /// delegate field.
        /// </summary>
        public event _ISCRReportDefController2Events_OnRemovingEventHandler OnRemoving
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    _ISCRReportDefController2Events_SinkHelper helper = new _ISCRReportDefController2Events_SinkHelper();
                    int cookie;
                    m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_OnRemovingDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int len = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < len; i++)
                    {
                        _ISCRReportDefController2Events_SinkHelper helper = (_ISCRReportDefController2Events_SinkHelper)m_aEventSinkHelpers[i];
                        if (helper.m_OnRemovingDelegate != null && helper.m_OnRemovingDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (len == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same flow as OnChanged, storing and matching the handler in the helper's
        /// OnBeginTransaction delegate field.
        /// </summary>
        public event _ISCRReportDefController2Events_OnBeginTransactionEventHandler OnBeginTransaction
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    _ISCRReportDefController2Events_SinkHelper helper = new _ISCRReportDefController2Events_SinkHelper();
                    int cookie;
                    m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_OnBeginTransactionDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int len = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < len; i++)
                    {
                        _ISCRReportDefController2Events_SinkHelper helper = (_ISCRReportDefController2Events_SinkHelper)m_aEventSinkHelpers[i];
                        if (helper.m_OnBeginTransactionDelegate != null && helper.m_OnBeginTransactionDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (len == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same flow as OnChanged, storing and matching the handler in the helper's
        /// OnEndTransaction delegate field; each add here opens its own connection even when
        /// OnBeginTransaction already has one.
        /// </summary>
        public event _ISCRReportDefController2Events_OnEndTransactionEventHandler OnEndTransaction
        {
            add
            {
                lock (this)
                {
                    if (m_ConnectionPoint == null) Init();
                    _ISCRReportDefController2Events_SinkHelper helper = new _ISCRReportDefController2Events_SinkHelper();
                    int cookie;
                    m_ConnectionPoint.Advise(helper, out cookie);
                    helper.m_dwCookie = cookie;
                    helper.m_OnEndTransactionDelegate = value;
                    m_aEventSinkHelpers.Add(helper);
                }
            }
            remove
            {
                lock (this)
                {
                    if (m_aEventSinkHelpers == null) return;
                    int len = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < len; i++)
                    {
                        _ISCRReportDefController2Events_SinkHelper helper = (_ISCRReportDefController2Events_SinkHelper)m_aEventSinkHelpers[i];
                        if (helper.m_OnEndTransactionDelegate != null && helper.m_OnEndTransactionDelegate.Equals(value))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (len == 1)
                            {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Set once in the constructor and never cleared, so Init can run again after every full
        /// teardown.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Null whenever no handler is attached; otherwise it holds one helper per live COM
        /// connection, in the order they were added.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers = null;
        /// <summary>
        /// The add accessors test this field, not the list, to decide whether Init must run; it is
        /// null before the first add and after the last removal.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint = null;

        #region IDisposable
        /// <summary>
        /// Dispose takes no lock and does not touch the helper list itself; all cleanup goes
        /// through the finalizer call below.
        /// </summary>
        public void Dispose()
        {
            // GetMethod finds Object.Finalize, and invoking a virtual method through reflection
            // dispatches to the most derived override on this instance, so whatever this type's
            // finalizer does runs now.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // With the finalizer's work already done, suppressing finalization keeps the garbage
            // collector from running it a second time.
            System.GC.SuppressFinalize(this);
        }
        #endregion
    }
}
