/*
 * Connects .NET handlers to a COM connection point for three export notifications: cancelled,
 * failed and complete. The constructor only keeps the connection point container. The first
 * handler added calls Init, which looks up the connection point and creates the list of sink
 * helpers. Each added handler gets its own sink helper, advised separately under its own cookie,
 * and each removal unadvises just that helper. When the last helper goes, the connection point is
 * released and both fields are cleared, so a later add starts again with Init; every add and
 * remove locks on the provider instance.
 */
namespace CrystalReportViewerExportLib
{
    using System;
    using System.Reflection;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;
    using System.Threading;

    internal sealed partial class ICrystalReportExportEvents_EventProvider : ICrystalReportExportEvents_Event, IDisposable
    {
        /// <summary>
        /// Called only while m_ConnectionPoint is null; it looks up the connection point on the
        /// container given to the constructor and starts an empty helper list.
        /// </summary>
        private void Init()
        {
            IConnectionPoint ppcp = null;
            Guid riid = new Guid(new byte[] { 
                0x61, 0x37, 0x77, 0x4d, 0xd4, 10, 210, 0x11, 0xbf, 1, 0, 0xa0, 0xc9, 90, 0x6a, 0x5c
             });
            // A failing lookup surfaces as a COMException, so the field assignments below don't
            // run and the fields stay as they were.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref riid, out ppcp);
            this.m_ConnectionPoint = (IConnectionPoint) ppcp;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// Adding the same delegate twice advises two helpers, so the handler runs twice per event
        /// and needs two removals.
        /// </summary>
        public void add_ExportCancelled(ICrystalReportExportEvents_ExportCancelledEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ICrystalReportExportEvents_SinkHelper helper = new ICrystalReportExportEvents_SinkHelper();
                int pdwCookie = 0;
                // Advise runs before the helper is stored, so if it throws, nothing is added to
                // the list.
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ExportCancelledDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Removes only the first helper whose cancelled delegate equals value, where delegate
        /// equality compares target and method; a value never added, or a call before any add,
        /// changes nothing.
        /// </summary>
        public void remove_ExportCancelled(ICrystalReportExportEvents_ExportCancelledEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        ICrystalReportExportEvents_SinkHelper helper = (ICrystalReportExportEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ExportCancelledDelegate != null) && helper.m_ExportCancelledDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            // count was read before RemoveAt, so count <= 1 means the list is now
                            // empty; with one helper, count is 1 and the connection point is
                            // released.
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // Returning right after RemoveAt keeps the loop from indexing past the
                            // shortened list.
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_ExportCancelled, with the helper holding only the failed delegate.
        /// </summary>
        public void add_ExportFailed(ICrystalReportExportEvents_ExportFailedEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ICrystalReportExportEvents_SinkHelper helper = new ICrystalReportExportEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ExportFailedDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Helpers added for the other two events have a null failed delegate, so they are passed
        /// over here.
        /// </summary>
        public void remove_ExportFailed(ICrystalReportExportEvents_ExportFailedEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        ICrystalReportExportEvents_SinkHelper helper = (ICrystalReportExportEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ExportFailedDelegate != null) && helper.m_ExportFailedDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Same steps as add_ExportCancelled, with the helper holding only the complete delegate.
        /// </summary>
        public void add_ExportComplete(ICrystalReportExportEvents_ExportCompleteEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_ConnectionPoint == null)
                {
                    this.Init();
                }
                ICrystalReportExportEvents_SinkHelper helper = new ICrystalReportExportEvents_SinkHelper();
                int pdwCookie = 0;
                this.m_ConnectionPoint.Advise(helper, out pdwCookie);
                helper.m_dwCookie = pdwCookie;
                helper.m_ExportCompleteDelegate = value;
                this.m_aEventSinkHelpers.Add(helper);
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// Mirrors remove_ExportCancelled for the complete delegate, including the release once the
        /// last helper of any event is removed.
        /// </summary>
        public void remove_ExportComplete(ICrystalReportExportEvents_ExportCompleteEventHandler value)
        {
            Monitor.Enter(this);
            try
            {
                if (this.m_aEventSinkHelpers != null)
                {
                    int count = this.m_aEventSinkHelpers.Count;
                    for (int i = 0; i < count; i++)
                    {
                        ICrystalReportExportEvents_SinkHelper helper = (ICrystalReportExportEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                        if ((helper.m_ExportCompleteDelegate != null) && helper.m_ExportCompleteDelegate.Equals(value))
                        {
                            this.m_aEventSinkHelpers.RemoveAt(i);
                            this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                            if (count <= 1)
                            {
                                Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            return;
                        }
                    }
                }
            }
            finally
            {
                Monitor.Exit(this);
            }
        }

        /// <summary>
        /// The cast throws InvalidCastException if container isn't a connection point container; no
        /// connection is made until a handler is added.
        /// </summary>
        public ICrystalReportExportEvents_EventProvider(object container)
        {
            this.m_ConnectionPointContainer = (IConnectionPointContainer) container;
        }

        public void Dispose()
        {
            // Invoking the virtual Finalize through reflection dispatches to this object's most
            // derived override, so that cleanup runs now; SuppressFinalize then keeps the garbage
            // collector from running it again.
            typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }

        private IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Set by Init and cleared by the last removal, together with m_ConnectionPoint; null
        /// before the first add.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Shared by all three events, so the release on last removal depends on the combined
        /// helper count.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;
    }
}
