/*
 * Bridges COM connection-point events from a communication-channel source to .NET delegates, and
 * provides a delegate-backed sink for remote-agent events. Each handler a caller adds gets its own
 * sink-helper object. The helper is registered with the source's connection point through Advise,
 * and the returned cookie is kept so the same helper can later be detached with Unadvise. The
 * event provider lazily looks up the connection point on the first add, keeps every live helper in
 * a list, and releases the connection point once the last helper is removed. All add and remove
 * calls take a lock on the provider, so the list, the connection point and the cookies change
 * together.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
namespace CrystalAnalysisCommLayerLib
{
    /// <summary>
    /// COM-visible sink that the event source calls back. The provider gives each instance exactly
    /// one non-null delegate, so one helper stands for one subscribed handler and forwards only
    /// that event kind. Calls for any other event hit a null delegate and return without doing
    /// anything.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ISACommunicationChannelEvents_SinkHelper : _ISACommunicationChannelEvents
    {
        /// <summary>
        /// One delegate slot per channel event. The provider fills in just the slot that matches
        /// the add_ method it was called through, and remove_ methods find their helper by
        /// comparing that slot.
        /// </summary>
        public _ISACommunicationChannelEvents_OnStartingEventHandler m_OnStartingDelegate;
        public _ISACommunicationChannelEvents_OnStartedEventHandler m_OnStartedDelegate;
        public _ISACommunicationChannelEvents_OnStoppingEventHandler m_OnStoppingDelegate;
        public _ISACommunicationChannelEvents_OnStoppedEventHandler m_OnStoppedDelegate;
        public _ISACommunicationChannelEvents_OnAbortingEventHandler m_OnAbortingDelegate;
        public _ISACommunicationChannelEvents_OnAbortedEventHandler m_OnAbortedDelegate;
        public _ISACommunicationChannelEvents_OnSendingRequestEventHandler m_OnSendingRequestDelegate;
        public _ISACommunicationChannelEvents_OnSentRequestEventHandler m_OnSentRequestDelegate;
        /// <summary>
        /// Cookie returned by IConnectionPoint.Advise for this helper. It must be kept unchanged,
        /// because Unadvise needs exactly this value to detach the helper from the source.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Each callback follows the same pattern: if the matching delegate is set, the source's
        /// arguments are passed on unchanged; otherwise the call is ignored.
        /// </summary>
        public void OnStarting(ISACommunicationChannel channel)
        {
            if (m_OnStartingDelegate != null)
            {
                m_OnStartingDelegate(channel);
                return;
            }
        }

        public void OnStarted(ISACommunicationChannel channel)
        {
            if (m_OnStartedDelegate != null)
            {
                m_OnStartedDelegate(channel);
                return;
            }
        }

        public void OnStopping(ISACommunicationChannel channel)
        {
            if (m_OnStoppingDelegate != null)
            {
                m_OnStoppingDelegate(channel);
                return;
            }
        }

        public void OnStopped(ISACommunicationChannel channel)
        {
            if (m_OnStoppedDelegate != null)
            {
                m_OnStoppedDelegate(channel);
                return;
            }
        }

        public void OnAborting(ISACommunicationChannel channel)
        {
            if (m_OnAbortingDelegate != null)
            {
                m_OnAbortingDelegate(channel);
                return;
            }
        }

        public void OnAborted(ISACommunicationChannel channel)
        {
            if (m_OnAbortedDelegate != null)
            {
                m_OnAbortedDelegate(channel);
                return;
            }
        }

        /// <summary>
        /// Besides the channel, this passes on the integer request type given by the source,
        /// without interpreting it.
        /// </summary>
        public void OnSendingRequest(ISACommunicationChannel channel, int requestType)
        {
            if (m_OnSendingRequestDelegate != null)
            {
                m_OnSendingRequestDelegate(channel, requestType);
                return;
            }
        }

        /// <summary>
        /// The result info object comes from the source and is handed to the delegate as it is; the
        /// helper neither reads it nor keeps it.
        /// </summary>
        public void OnSentRequest(ISACommunicationChannel channel, int requestType, CrystalReportsCommonObjectModelLib.ISAResultInfo resultInfo)
        {
            if (m_OnSentRequestDelegate != null)
            {
                m_OnSentRequestDelegate(channel, requestType, resultInfo);
                return;
            }
        }

        /// <summary>
        /// Starts with a zero cookie and every delegate null. The provider assigns the real cookie
        /// and one delegate right after Advise succeeds.
        /// </summary>
        internal _ISACommunicationChannelEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnStartingDelegate = null;
            m_OnStartedDelegate = null;
            m_OnStoppingDelegate = null;
            m_OnStoppedDelegate = null;
            m_OnAbortingDelegate = null;
            m_OnAbortedDelegate = null;
            m_OnSendingRequestDelegate = null;
            m_OnSentRequestDelegate = null;
        }
    }

    internal sealed partial class _ISACommunicationChannelEvents_EventProvider : _ISACommunicationChannelEvents_Event, IDisposable
    {
        /// <summary>
        /// Source object cast in the constructor. It is used only to look up the connection point
        /// during Init, so a container that offers no such point fails on the first add rather than
        /// at construction.
        /// </summary>
        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Live sink helpers in the order they were added. It is null before the first add and
        /// again after the last remove, and it is always created or cleared together with
        /// m_ConnectionPoint.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Connection point for the channel event interface. A null value means "not initialised",
        /// and every add_ method checks for that to decide whether Init must run.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Looks up the connection point and starts a new, empty helper list. It is called only
        /// from inside the lock in an add_ method, and only while m_ConnectionPoint is null.
        /// </summary>
        private void Init()
        {
            IConnectionPoint tmp = null;
            // Interface ID of the event source interface, built from a fixed 16-byte array in the
            // Guid(byte[]) layout.
            Guid g = new System.Guid(new byte[]
            {
                0x5a, 0x07, 0xd9, 0x82, 0x15, 0x4a, 0xd3, 0x11, 0x9d, 0x85, 0x00, 0x90, 0x27, 0x41, 0xee, 0x80
            });
            // FindConnectionPoint takes the ID by ref as the interop signature requires. A failure
            // HRESULT surfaces as an exception, which leaves m_ConnectionPoint null so a later add
            // tries again.
            m_ConnectionPointContainer.FindConnectionPoint(ref g, out tmp);
            m_ConnectionPoint = (IConnectionPoint)tmp;
            // The list is created only after the lookup succeeds, so both fields go from null to
            // set together.
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// The add_ and remove_ pairs serve as the event accessors for the provider's event
        /// interface. All eight pairs share one code shape and differ only in which delegate slot
        /// of the helper they use.
        /// </summary>
        public void add_OnStarting(_ISACommunicationChannelEvents_OnStartingEventHandler h)
        {
            // Locking on the provider instance makes initialisation, Advise and the list update
            // one step, so two threads adding at once cannot both run Init or lose a helper.
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                // A new helper is created for every add, even if the same handler is already
                // subscribed. Adding one handler twice therefore registers two sinks, and it takes
                // two removes to detach both.
                _ISACommunicationChannelEvents_SinkHelper sinkHelper = new _ISACommunicationChannelEvents_SinkHelper();
                int dwCookie = 0;
                // Advise hands the helper to the COM source and returns the cookie. If it throws,
                // nothing is added to the list, so the list and the connection point stay in step.
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                // The delegate is set only after Advise has returned. Until then the helper's null
                // check turns any callback into a no-op.
                sinkHelper.m_OnStartingDelegate = h;
                // The helper is stored so that remove_ can find it later by its delegate and
                // detach it with its cookie.
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Finds the first helper whose OnStarting delegate equals h and detaches it. If no helper
        /// matches, or nothing was ever added, the call does nothing.
        /// </summary>
        public void remove_OnStarting(_ISACommunicationChannelEvents_OnStartingEventHandler h)
        {
            lock (this)
            {
                // A null list means no handler is attached and there is no connection point to
                // touch, so the method returns without doing anything.
                if (m_aEventSinkHelpers != null)
                {
                    // The count is read once before the loop. This is sound because the loop
                    // breaks right after the single RemoveAt, so it never reads past the shortened
                    // list.
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ISACommunicationChannelEvents_SinkHelper sinkHelper = (_ISACommunicationChannelEvents_SinkHelper)m_aEventSinkHelpers[i];
                        // Delegate Equals compares the target and the method, so a new delegate
                        // built from the same instance method still matches the one that was
                        // added.
                        if (sinkHelper.m_OnStartingDelegate != null && sinkHelper.m_OnStartingDelegate.Equals(h))
                        {
                            // The helper is taken out of the list before Unadvise. If Unadvise
                            // throws, the helper is already gone from the provider's bookkeeping.
                            m_aEventSinkHelpers.RemoveAt(i);
                            // Detaches this helper from the COM source using the cookie saved when
                            // it was added.
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            // A count of 1 means the helper just removed was the only one. The
                            // list is now empty, so the connection point is released and both
                            // fields go back to null. The next add then runs Init again. For
                            // example, with two helpers, the first remove leaves one and keeps the
                            // connection point; the second remove hits this branch.
                            if (count == 1)
                            {
                                // Releases the runtime-callable wrapper's reference to the
                                // connection point, so the COM source is not held after the last
                                // handler is removed.
                                Marshal.ReleaseComObject(m_ConnectionPoint);
                                m_ConnectionPoint = null;
                                m_aEventSinkHelpers = null;
                            }
                            // Only one matching helper is removed per call, which mirrors the
                            // one-helper-per-add rule.
                            break;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Same steps as add_OnStarting, but the handler goes into the OnStarted slot.
        /// </summary>
        public void add_OnStarted(_ISACommunicationChannelEvents_OnStartedEventHandler h)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISACommunicationChannelEvents_SinkHelper sinkHelper = new _ISACommunicationChannelEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnStartedDelegate = h;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same matching and teardown as remove_OnStarting, applied to the OnStarted slot.
        /// </summary>
        public void remove_OnStarted(_ISACommunicationChannelEvents_OnStartedEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ISACommunicationChannelEvents_SinkHelper sinkHelper = (_ISACommunicationChannelEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (sinkHelper.m_OnStartedDelegate != null && sinkHelper.m_OnStartedDelegate.Equals(h))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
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
        /// Same steps as add_OnStarting, with the handler stored in the OnStopping slot.
        /// </summary>
        public void add_OnStopping(_ISACommunicationChannelEvents_OnStoppingEventHandler h)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISACommunicationChannelEvents_SinkHelper sinkHelper = new _ISACommunicationChannelEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnStoppingDelegate = h;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Matches on the OnStopping slot. Helpers created for other events always have null here,
        /// so they are skipped.
        /// </summary>
        public void remove_OnStopping(_ISACommunicationChannelEvents_OnStoppingEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ISACommunicationChannelEvents_SinkHelper sinkHelper = (_ISACommunicationChannelEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (sinkHelper.m_OnStoppingDelegate != null && sinkHelper.m_OnStoppingDelegate.Equals(h))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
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
        /// Same steps as add_OnStarting, with the handler stored in the OnStopped slot.
        /// </summary>
        public void add_OnStopped(_ISACommunicationChannelEvents_OnStoppedEventHandler h)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISACommunicationChannelEvents_SinkHelper sinkHelper = new _ISACommunicationChannelEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnStoppedDelegate = h;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same matching and teardown as remove_OnStarting, applied to the OnStopped slot.
        /// </summary>
        public void remove_OnStopped(_ISACommunicationChannelEvents_OnStoppedEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ISACommunicationChannelEvents_SinkHelper sinkHelper = (_ISACommunicationChannelEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (sinkHelper.m_OnStoppedDelegate != null && sinkHelper.m_OnStoppedDelegate.Equals(h))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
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
        /// Same steps as add_OnStarting, with the handler stored in the OnAborting slot.
        /// </summary>
        public void add_OnAborting(_ISACommunicationChannelEvents_OnAbortingEventHandler h)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISACommunicationChannelEvents_SinkHelper sinkHelper = new _ISACommunicationChannelEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnAbortingDelegate = h;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same matching and teardown as remove_OnStarting, applied to the OnAborting slot.
        /// </summary>
        public void remove_OnAborting(_ISACommunicationChannelEvents_OnAbortingEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ISACommunicationChannelEvents_SinkHelper sinkHelper = (_ISACommunicationChannelEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (sinkHelper.m_OnAbortingDelegate != null && sinkHelper.m_OnAbortingDelegate.Equals(h))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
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
        /// Same steps as add_OnStarting, with the handler stored in the OnAborted slot.
        /// </summary>
        public void add_OnAborted(_ISACommunicationChannelEvents_OnAbortedEventHandler h)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISACommunicationChannelEvents_SinkHelper sinkHelper = new _ISACommunicationChannelEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnAbortedDelegate = h;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same matching and teardown as remove_OnStarting, applied to the OnAborted slot.
        /// </summary>
        public void remove_OnAborted(_ISACommunicationChannelEvents_OnAbortedEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ISACommunicationChannelEvents_SinkHelper sinkHelper = (_ISACommunicationChannelEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (sinkHelper.m_OnAbortedDelegate != null && sinkHelper.m_OnAbortedDelegate.Equals(h))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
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
        /// Same steps as add_OnStarting. The stored delegate also receives the request type when
        /// the source raises the event.
        /// </summary>
        public void add_OnSendingRequest(_ISACommunicationChannelEvents_OnSendingRequestEventHandler h)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISACommunicationChannelEvents_SinkHelper sinkHelper = new _ISACommunicationChannelEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnSendingRequestDelegate = h;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// Same matching and teardown as remove_OnStarting, applied to the OnSendingRequest slot.
        /// </summary>
        public void remove_OnSendingRequest(_ISACommunicationChannelEvents_OnSendingRequestEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ISACommunicationChannelEvents_SinkHelper sinkHelper = (_ISACommunicationChannelEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (sinkHelper.m_OnSendingRequestDelegate != null && sinkHelper.m_OnSendingRequestDelegate.Equals(h))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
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
        /// Same steps as add_OnStarting, with the handler stored in the three-argument
        /// OnSentRequest slot.
        /// </summary>
        public void add_OnSentRequest(_ISACommunicationChannelEvents_OnSentRequestEventHandler h)
        {
            lock (this)
            {
                if (m_ConnectionPoint == null)
                {
                    Init();
                }
                _ISACommunicationChannelEvents_SinkHelper sinkHelper = new _ISACommunicationChannelEvents_SinkHelper();
                int dwCookie = 0;
                m_ConnectionPoint.Advise(sinkHelper, out dwCookie);
                sinkHelper.m_dwCookie = dwCookie;
                sinkHelper.m_OnSentRequestDelegate = h;
                m_aEventSinkHelpers.Add(sinkHelper);
            }
        }

        /// <summary>
        /// This remove shares the helper list with the other seven events. When it removes the last
        /// remaining helper of any kind, it releases the connection point.
        /// </summary>
        public void remove_OnSentRequest(_ISACommunicationChannelEvents_OnSentRequestEventHandler h)
        {
            lock (this)
            {
                if (m_aEventSinkHelpers != null)
                {
                    int count = m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        _ISACommunicationChannelEvents_SinkHelper sinkHelper = (_ISACommunicationChannelEvents_SinkHelper)m_aEventSinkHelpers[i];
                        if (sinkHelper.m_OnSentRequestDelegate != null && sinkHelper.m_OnSentRequestDelegate.Equals(h))
                        {
                            m_aEventSinkHelpers.RemoveAt(i);
                            m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                            if (count == 1)
                            {
                                Marshal.ReleaseComObject(m_ConnectionPoint);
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
        /// Does no COM work of its own. The connection point is looked up only when the first
        /// handler is added.
        /// </summary>
        public _ISACommunicationChannelEvents_EventProvider(object container)
        {
            // The direct cast throws InvalidCastException at once if the object does not implement
            // IConnectionPointContainer.
            m_ConnectionPointContainer = (IConnectionPointContainer)container;
        }

        /// <summary>
        /// Runs the instance's finalization logic now and then stops the garbage collector from
        /// running it again.
        /// </summary>
        public void Dispose()
        {
            // Looks up Object.Finalize through reflection and invokes it on this instance. Because
            // the call dispatches virtually, whatever Finalize override this type has is the one
            // that runs.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            // Without this the collector would run Finalize a second time, after Dispose has
            // already done it.
            GC.SuppressFinalize(this);
        }
    }

    /// <summary>
    /// Delegate-backed sink for the remote-agent event interface. It has the same shape as the
    /// channel sink: one cookie field, plus one delegate slot per event, each forwarded only when
    /// set.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _ISARemoteAgentEvents_SinkHelper : _ISARemoteAgentEvents
    {
        /// <summary>
        /// Six delegate slots, one per remote-agent event. As with the channel helper, a subscriber
        /// is expected to fill one slot and leave the others null.
        /// </summary>
        public _ISARemoteAgentEvents_OnRollbackStartingEventHandler m_OnRollbackStartingDelegate;
        public _ISARemoteAgentEvents_OnRollbackEndedEventHandler m_OnRollbackEndedDelegate;
        public _ISARemoteAgentEvents_OnActionsFlushingEventHandler m_OnActionsFlushingDelegate;
        public _ISARemoteAgentEvents_OnActionsFlushedEventHandler m_OnActionsFlushedDelegate;
        public _ISARemoteAgentEvents_OnTransactionBeginningEventHandler m_OnTransactionBeginningDelegate;
        public _ISARemoteAgentEvents_OnTransactionEndedEventHandler m_OnTransactionEndedDelegate;
        /// <summary>
        /// Holds the connection cookie for this sink. It is zero until whoever advises the sink
        /// stores the real value.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// The rollback and flush "starting" callbacks carry no arguments. A set delegate is simply
        /// invoked; otherwise the call is ignored.
        /// </summary>
        public void OnRollbackStarting()
        {
            if (m_OnRollbackStartingDelegate != null)
            {
                m_OnRollbackStartingDelegate();
                return;
            }
        }

        /// <summary>
        /// Passes on the source's result info object unchanged. The same applies to
        /// OnActionsFlushed.
        /// </summary>
        public void OnRollbackEnded(CrystalReportsCommonObjectModelLib.ISAResultInfo resultInfo)
        {
            if (m_OnRollbackEndedDelegate != null)
            {
                m_OnRollbackEndedDelegate(resultInfo);
                return;
            }
        }

        public void OnActionsFlushing()
        {
            if (m_OnActionsFlushingDelegate != null)
            {
                m_OnActionsFlushingDelegate();
                return;
            }
        }

        public void OnActionsFlushed(CrystalReportsCommonObjectModelLib.ISAResultInfo resultInfo)
        {
            if (m_OnActionsFlushedDelegate != null)
            {
                m_OnActionsFlushedDelegate(resultInfo);
                return;
            }
        }

        /// <summary>
        /// The transaction ID is passed through as given. The helper does not check or pair
        /// beginning and ended calls that share an ID.
        /// </summary>
        public void OnTransactionBeginning(int transactionId)
        {
            if (m_OnTransactionBeginningDelegate != null)
            {
                m_OnTransactionBeginningDelegate(transactionId);
                return;
            }
        }

        public void OnTransactionEnded(int transactionId)
        {
            if (m_OnTransactionEndedDelegate != null)
            {
                m_OnTransactionEndedDelegate(transactionId);
                return;
            }
        }

        /// <summary>
        /// The internal constructor means only code in this assembly can create these sinks. It
        /// clears the cookie and all six delegate slots before any registration takes place.
        /// </summary>
        internal _ISARemoteAgentEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnRollbackStartingDelegate = null;
            m_OnRollbackEndedDelegate = null;
            m_OnActionsFlushingDelegate = null;
            m_OnActionsFlushedDelegate = null;
            m_OnTransactionBeginningDelegate = null;
            m_OnTransactionEndedDelegate = null;
        }
    }
}
