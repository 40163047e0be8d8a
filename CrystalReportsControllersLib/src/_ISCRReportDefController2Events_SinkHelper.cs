/*
 * Receives event calls from the report definition controller's COM object and forwards each one to
 * the matching delegate field, so that a managed handler runs whenever the object raises that
 * event. Every method first checks its delegate and does nothing when none is set. The constructor
 * starts every delegate at null and m_dwCookie at zero, so the helper does nothing until its
 * fields are assigned.
 */
namespace CrystalReportsControllersLib
{
    using System.Runtime.InteropServices;

    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ISCRReportDefController2Events_SinkHelper : _ISCRReportDefController2Events
    {
        /// <summary>
        /// These are public fields, not events, so code holding the helper assigns them directly.
        /// If a field holds a combined delegate, every handler in it runs in order.
        /// </summary>
        public _ISCRReportDefController2Events_OnChangedEventHandler m_OnChangedDelegate;
        public _ISCRReportDefController2Events_OnAddedEventHandler m_OnAddedDelegate;
        public _ISCRReportDefController2Events_OnRemovedEventHandler m_OnRemovedDelegate;
        public _ISCRReportDefController2Events_OnChangingEventHandler m_OnChangingDelegate;
        public _ISCRReportDefController2Events_OnAddingEventHandler m_OnAddingDelegate;
        public _ISCRReportDefController2Events_OnRemovingEventHandler m_OnRemovingDelegate;
        public _ISCRReportDefController2Events_OnBeginTransactionEventHandler m_OnBeginTransactionDelegate;
        public _ISCRReportDefController2Events_OnEndTransactionEventHandler m_OnEndTransactionDelegate;
        /// <summary>
        /// An int field that the constructor sets to zero. Nothing in this class reads it.
        /// </summary>
        public int m_dwCookie;

        public void OnChanged(CrReportDefTypeEnum a, object b)
        {
            // A null delegate means no handler is registered, and the notification is dropped
            // without error.
            if (this.m_OnChangedDelegate != null)
            {
                this.m_OnChangedDelegate(a, b);
                return;
            }
        }

        public void OnAdded(CrReportDefTypeEnum a, object b)
        {
            if (this.m_OnAddedDelegate != null)
            {
                this.m_OnAddedDelegate(a, b);
                return;
            }
        }

        public void OnRemoved(CrReportDefTypeEnum a, object b)
        {
            if (this.m_OnRemovedDelegate != null)
            {
                this.m_OnRemovedDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// The COM caller's ref arguments are handed to the delegate as out parameters, so the
        /// handler must assign c and d, and those values flow back to the caller. When no delegate
        /// is set, c and d keep the caller's values. With a combined delegate, the last handler's
        /// writes win.
        /// </summary>
        public void OnChanging(CrReportDefTypeEnum a, object b, ref int c, ref object d)
        {
            if (this.m_OnChangingDelegate != null)
            {
                this.m_OnChangingDelegate(a, b, out c, out d);
                return;
            }
        }

        /// <summary>
        /// Follows the same ref-to-out pattern as OnChanging, returning the handler's c and d to
        /// the COM caller.
        /// </summary>
        public void OnAdding(CrReportDefTypeEnum a, object b, ref int c, ref object d)
        {
            if (this.m_OnAddingDelegate != null)
            {
                this.m_OnAddingDelegate(a, b, out c, out d);
                return;
            }
        }

        /// <summary>
        /// Follows the same ref-to-out pattern as OnChanging, returning the handler's c and d to
        /// the COM caller.
        /// </summary>
        public void OnRemoving(CrReportDefTypeEnum a, object b, ref int c, ref object d)
        {
            if (this.m_OnRemovingDelegate != null)
            {
                this.m_OnRemovingDelegate(a, b, out c, out d);
                return;
            }
        }

        /// <summary>
        /// The transaction notifications carry no arguments, so the delegate is invoked with none.
        /// </summary>
        public void OnBeginTransaction()
        {
            if (this.m_OnBeginTransactionDelegate != null)
            {
                this.m_OnBeginTransactionDelegate();
                return;
            }
        }

        public void OnEndTransaction()
        {
            if (this.m_OnEndTransactionDelegate != null)
            {
                this.m_OnEndTransactionDelegate();
                return;
            }
        }

        /// <summary>
        /// Because the constructor is internal, only code in this assembly can create the helper.
        /// </summary>
        internal _ISCRReportDefController2Events_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_OnChangedDelegate = null;
            this.m_OnAddedDelegate = null;
            this.m_OnRemovedDelegate = null;
            this.m_OnChangingDelegate = null;
            this.m_OnAddingDelegate = null;
            this.m_OnRemovingDelegate = null;
            this.m_OnBeginTransactionDelegate = null;
            this.m_OnEndTransactionDelegate = null;
        }
    }
}
