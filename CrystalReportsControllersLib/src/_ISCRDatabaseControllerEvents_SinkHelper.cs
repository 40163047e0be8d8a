/*
 * Receives database-controller notifications through _ISCRDatabaseControllerEvents and passes each
 * one to its own public delegate field, with one field per callback. A callback whose field is
 * null returns without doing anything, so other code can attach only the handlers it needs. The
 * Changing, Adding, Removing and DataSourceChanging callbacks take two ref values that the handler
 * must set, and that is how a handler's answer goes back to the caller. The other callbacks only
 * pass data in.
 */
namespace CrystalReportsControllersLib
{
    /// <summary>
    /// FHidden marks the type as hidden in a type library. ClassInterfaceType.None means no class
    /// interface is generated, so COM clients reach the object only through the event interface it
    /// implements.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ISCRDatabaseControllerEvents_SinkHelper : _ISCRDatabaseControllerEvents
    {
        /// <summary>
        /// Set to 0 in the constructor. Nothing in this class reads or changes it afterwards, but
        /// it is public, so other code may set it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Every delegate field starts null and is public, so other code attaches a handler by
        /// assigning to it. If a field holds a combined delegate, each handler in it runs in order.
        /// </summary>
        public _ISCRDatabaseControllerEvents_OnChangedEventHandler m_OnChangedDelegate;

        public _ISCRDatabaseControllerEvents_OnAddedEventHandler m_OnAddedDelegate;

        public _ISCRDatabaseControllerEvents_OnRemovedEventHandler m_OnRemovedDelegate;

        public _ISCRDatabaseControllerEvents_OnChangingEventHandler m_OnChangingDelegate;

        public _ISCRDatabaseControllerEvents_OnAddingEventHandler m_OnAddingDelegate;

        public _ISCRDatabaseControllerEvents_OnRemovingEventHandler m_OnRemovingDelegate;

        public _ISCRDatabaseControllerEvents_OnBeginTransactionEventHandler m_OnBeginTransactionDelegate;

        public _ISCRDatabaseControllerEvents_OnEndTransactionEventHandler m_OnEndTransactionDelegate;

        public _ISCRDatabaseControllerEvents_OnAliasChangedEventHandler m_OnAliasChangedDelegate;

        public _ISCRDatabaseControllerEvents_OnDataSourceChangingEventHandler m_OnDataSourceChangingDelegate;

        public _ISCRDatabaseControllerEvents_OnDataSourceChangedEventHandler m_OnDataSourceChangedDelegate;

        /// <summary>
        /// Passes a, b and c on unchanged. With no handler attached the call does nothing. An
        /// exception thrown by the handler is not caught here, so it reaches the code that raised
        /// the event.
        /// </summary>
        public void OnChanged(CrDatabaseTypeEnum a, int b, object c)
        {
            if (m_OnChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnChangedDelegate(a, b, c);
                return;
            }
        }

        public void OnAdded(CrDatabaseTypeEnum a, int b, object c)
        {
            if (m_OnAddedDelegate == null)
            {
            }
            else
            {
                this.m_OnAddedDelegate(a, b, c);
                return;
            }
        }

        public void OnRemoved(CrDatabaseTypeEnum a, int b, object c)
        {
            if (m_OnRemovedDelegate == null)
            {
            }
            else
            {
                this.m_OnRemovedDelegate(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The ref parameters are passed to the handler as out, so the handler cannot read the
        /// incoming values and must assign both; what it writes is what the caller gets back. With
        /// no handler, d and e keep the caller's values, so a caller that passes d = 0 still sees
        /// 0. With several combined handlers, the values from the last one remain.
        /// </summary>
        public void OnChanging(CrDatabaseTypeEnum a, int b, object c, ref int d, ref object e)
        {
            if (m_OnChangingDelegate == null)
            {
            }
            else
            {
                this.m_OnChangingDelegate(a, b, c, out d, out e);
                return;
            }
        }

        /// <summary>
        /// Uses the same ref-to-out hand-off as OnChanging, so an attached handler must set both d
        /// and e.
        /// </summary>
        public void OnAdding(CrDatabaseTypeEnum a, int b, object c, ref int d, ref object e)
        {
            if (m_OnAddingDelegate == null)
            {
            }
            else
            {
                this.m_OnAddingDelegate(a, b, c, out d, out e);
                return;
            }
        }

        public void OnRemoving(CrDatabaseTypeEnum a, int b, object c, ref int d, ref object e)
        {
            if (m_OnRemovingDelegate == null)
            {
            }
            else
            {
                this.m_OnRemovingDelegate(a, b, c, out d, out e);
                return;
            }
        }

        /// <summary>
        /// Takes no arguments. OnEndTransaction is a separate callback, and this class does not
        /// track whether a begin was followed by an end.
        /// </summary>
        public void OnBeginTransaction()
        {
            if (m_OnBeginTransactionDelegate == null)
            {
            }
            else
            {
                this.m_OnBeginTransactionDelegate();
                return;
            }
        }

        public void OnEndTransaction()
        {
            if (m_OnEndTransactionDelegate == null)
            {
            }
            else
            {
                this.m_OnEndTransactionDelegate();
                return;
            }
        }

        /// <summary>
        /// The strings d and e are passed along untouched, with no check for null or for equal old
        /// and new values.
        /// </summary>
        public void OnAliasChanged(CrDatabaseTypeEnum a, int b, object c, string d, string e)
        {
            if (m_OnAliasChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnAliasChangedDelegate(a, b, c, d, e);
                return;
            }
        }

        /// <summary>
        /// Unlike the other ref callbacks, the first two arguments are strings rather than a
        /// CrDatabaseTypeEnum and an int. d and e still use the ref-to-out hand-off, so the handler
        /// must assign both.
        /// </summary>
        public void OnDataSourceChanging(string a, string b, object c, ref int d, ref object e)
        {
            if (m_OnDataSourceChangingDelegate == null)
            {
            }
            else
            {
                this.m_OnDataSourceChangingDelegate(a, b, c, out d, out e);
                return;
            }
        }

        public void OnDataSourceChanged(string a, string b, object c)
        {
            if (m_OnDataSourceChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnDataSourceChangedDelegate(a, b, c);
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create a sink. The cookie and every delegate
        /// are set to 0 or null, the same values the fields would hold by default.
        /// </summary>
        internal _ISCRDatabaseControllerEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnChangedDelegate = null;
            m_OnAddedDelegate = null;
            m_OnRemovedDelegate = null;
            m_OnChangingDelegate = null;
            m_OnAddingDelegate = null;
            m_OnRemovingDelegate = null;
            m_OnBeginTransactionDelegate = null;
            m_OnEndTransactionDelegate = null;
            m_OnAliasChangedDelegate = null;
            m_OnDataSourceChangingDelegate = null;
            m_OnDataSourceChangedDelegate = null;
            return;
        }
    }


}
