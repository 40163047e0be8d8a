/*
 * Relays rowset-controller notifications to seven public delegate fields, one for each callback of
 * _ISCRRowsetControllerEvents. These notifications carry rowsets, group paths, totaller nodes,
 * browse values and search results. Each callback passes its arguments through unchanged and
 * returns at once when its field is null. No callback has ref parameters, so handlers cannot send
 * values back, and the caller cannot tell whether a handler was attached.
 */
namespace CrystalReportsControllersLib
{
    /// <summary>
    /// Hidden in the type library and given no class interface, so COM clients see only the event
    /// interface.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ISCRRowsetControllerEvents_SinkHelper : _ISCRRowsetControllerEvents
    {
        /// <summary>
        /// Set to 0 in the constructor and not read anywhere in this class.
        /// </summary>
        public int m_dwCookie;

        public _ISCRRowsetControllerEvents_OnRowsetChangedEventHandler m_OnRowsetChangedDelegate;

        public _ISCRRowsetControllerEvents_OnRowsetBatchChangedEventHandler m_OnRowsetBatchChangedDelegate;

        public _ISCRRowsetControllerEvents_OnTotallerChangedEventHandler m_OnTotallerChangedDelegate;

        public _ISCRRowsetControllerEvents_OnCacheStatusChangedEventHandler m_OnCacheStatusChangedDelegate;

        public _ISCRRowsetControllerEvents_OnBrowseValuesChangedEventHandler m_OnBrowseValuesChangedDelegate;

        public _ISCRRowsetControllerEvents_OnSearchResultChangedEventHandler m_OnSearchResultChangedDelegate;

        /// <summary>
        /// OnCacheStatusChanging takes the same argument types as OnCacheStatusChanged, including
        /// CrCacheStatusChangedEnum, but uses its own field. Attaching a handler to one therefore
        /// does not attach it to the other.
        /// </summary>
        public _ISCRRowsetControllerEvents_OnCacheStatusChangingEventHandler m_OnCacheStatusChangingDelegate;

        /// <summary>
        /// The handler receives the same b and c objects the caller passed. The sink stores neither
        /// of them, so it holds no reference once the call returns.
        /// </summary>
        public void OnRowsetChanged(CrRowsetChangedEnum a, CrystalReportsDataDefModelLib.ISCRGroupPath b, CrystalReportsDataDefModelLib.Rowset c)
        {
            if (m_OnRowsetChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnRowsetChangedDelegate(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The int c is forwarded as is. The sink does not check its range, and does not check b
        /// for null.
        /// </summary>
        public void OnRowsetBatchChanged(CrRowsetBatchChangedEnum a, CrystalReportsDataDefModelLib.Rowset b, int c)
        {
            if (m_OnRowsetBatchChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnRowsetBatchChangedDelegate(a, b, c);
                return;
            }
        }

        public void OnTotallerChanged(CrTotallerChangedEnum a, CrystalReportsDataDefModelLib.TotallerNode b)
        {
            if (m_OnTotallerChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnTotallerChangedDelegate(a, b);
                return;
            }
        }

        public void OnCacheStatusChanged(CrCacheStatusChangedEnum a, CrystalReportsDataDefModelLib.ISCRGroupPath b)
        {
            if (m_OnCacheStatusChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnCacheStatusChangedDelegate(a, b);
                return;
            }
        }

        public void OnBrowseValuesChanged(CrBrowseValuesChangedEnum a, CrystalReportsDataDefModelLib.ISCRTable b, CrystalReportsDataDefModelLib.Fields c)
        {
            if (m_OnBrowseValuesChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnBrowseValuesChangedDelegate(a, b, c);
                return;
            }
        }

        /// <summary>
        /// The search result b and the flag c go to the handler unchanged, and the sink does not
        /// inspect them.
        /// </summary>
        public void OnSearchResultChanged(CrSearchResultChangedEnum a, RowsetSearchResult b, bool c)
        {
            if (m_OnSearchResultChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnSearchResultChangedDelegate(a, b, c);
                return;
            }
        }

        public void OnCacheStatusChanging(CrCacheStatusChangedEnum a, CrystalReportsDataDefModelLib.ISCRGroupPath b)
        {
            if (m_OnCacheStatusChangingDelegate == null)
            {
            }
            else
            {
                this.m_OnCacheStatusChangingDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// Internal, so only this assembly can create the sink. All seven delegates begin null, so
        /// every callback does nothing until a field is assigned.
        /// </summary>
        internal _ISCRRowsetControllerEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnRowsetChangedDelegate = null;
            m_OnRowsetBatchChangedDelegate = null;
            m_OnTotallerChangedDelegate = null;
            m_OnCacheStatusChangedDelegate = null;
            m_OnBrowseValuesChangedDelegate = null;
            m_OnSearchResultChangedDelegate = null;
            m_OnCacheStatusChangingDelegate = null;
            return;
        }
    }


}
