#pragma warning disable 1591

namespace CrystalReportsControllersLib {
    
    
    /// <summary>
    /// FHidden hides the class in type-library browsers, and ClassInterfaceType.None generates no
    /// class interface, so COM clients reach the object only through the event interface it
    /// implements.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ISCRCubeDefControllerEvents_SinkHelper : _ISCRCubeDefControllerEvents {
        
        /// <summary>
        /// Public integer set to zero by the constructor; nothing in this class reads or changes it
        /// afterwards, so any use of it lies with code holding the instance.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Each delegate field here backs the callback of the same name, and storing a handler is
        /// the whole subscription step; the fields are public, so they are assigned and cleared
        /// directly from outside.
        /// </summary>
        public _ISCRCubeDefControllerEvents_OnChangedEventHandler m_OnChangedDelegate;

        public _ISCRCubeDefControllerEvents_OnAddedEventHandler m_OnAddedDelegate;

        public _ISCRCubeDefControllerEvents_OnRemovedEventHandler m_OnRemovedDelegate;

        public _ISCRCubeDefControllerEvents_OnMovedEventHandler m_OnMovedDelegate;
        
        public _ISCRCubeDefControllerEvents_OnChangingEventHandler m_OnChangingDelegate;

        public _ISCRCubeDefControllerEvents_OnAddingEventHandler m_OnAddingDelegate;

        public _ISCRCubeDefControllerEvents_OnRemovingEventHandler m_OnRemovingDelegate;

        public _ISCRCubeDefControllerEvents_OnMovingEventHandler m_OnMovingDelegate;
        
        /// <summary>
        /// Passes all three arguments through unchanged; with no handler stored, the notification
        /// has no effect.
        /// </summary>
        public void OnChanged(CrCubeDefTypeEnum a, int b, object c) {
            if ((this.m_OnChangedDelegate != null)) {
                this.m_OnChangedDelegate(a, b, c);
                return;
            }
        }

        public void OnAdded(CrCubeDefTypeEnum a, int b, object c) {
            if ((this.m_OnAddedDelegate != null)) {
                this.m_OnAddedDelegate(a, b, c);
                return;
            }
        }

        public void OnRemoved(CrCubeDefTypeEnum a, int b, object c) {
            if ((this.m_OnRemovedDelegate != null)) {
                this.m_OnRemovedDelegate(a, b, c);
                return;
            }
        }

        /// <summary>
        /// Unlike the other notifications, Moved carries two integers, and they are passed on in
        /// the order received.
        /// </summary>
        public void OnMoved(CrCubeDefTypeEnum a, int b, int c, object d) {
            if ((this.m_OnMovedDelegate != null)) {
                this.m_OnMovedDelegate(a, b, c, d);
                return;
            }
        }

        /// <summary>
        /// The ref parameters are handed to the delegate as out arguments. The handler therefore
        /// cannot read the values the caller passed in and must assign both before returning, and
        /// whatever it assigns is what the caller sees. With no handler, d and e keep the caller's
        /// values, so a d of 1 comes back as 1.
        /// </summary>
        public void OnChanging(CrCubeDefTypeEnum a, int b, object c, ref int d, ref object e) {
            if ((this.m_OnChangingDelegate != null)) {
                this.m_OnChangingDelegate(a, b, c, out d, out e);
                return;
            }
        }

        /// <summary>
        /// Same ref-to-out forwarding as OnChanging: a handler decides d and e, otherwise both
        /// return untouched.
        /// </summary>
        public void OnAdding(CrCubeDefTypeEnum a, int b, object c, ref int d, ref object e) {
            if ((this.m_OnAddingDelegate != null)) {
                this.m_OnAddingDelegate(a, b, c, out d, out e);
                return;
            }
        }

        /// <summary>
        /// Again only a stored handler can change d and e; without one the caller's values survive.
        /// </summary>
        public void OnRemoving(CrCubeDefTypeEnum a, int b, object c, ref int d, ref object e) {
            if ((this.m_OnRemovingDelegate != null)) {
                this.m_OnRemovingDelegate(a, b, c, out d, out e);
                return;
            }
        }

        /// <summary>
        /// Here only the trailing e and f become out arguments, while b, c and d are passed through
        /// by value.
        /// </summary>
        public void OnMoving(CrCubeDefTypeEnum a, int b, int c, object d, ref int e, ref object f) {
            if ((this.m_OnMovingDelegate != null)) {
                this.m_OnMovingDelegate(a, b, c, d, out e, out f);
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create the helper; the assignments restate
        /// the field defaults, leaving every callback unhandled until a delegate is stored.
        /// </summary>
        internal _ISCRCubeDefControllerEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnChangedDelegate = null;
            this.m_OnAddedDelegate = null;
            this.m_OnRemovedDelegate = null;
            this.m_OnMovedDelegate = null;
            this.m_OnChangingDelegate = null;
            this.m_OnAddingDelegate = null;
            this.m_OnRemovingDelegate = null;
            this.m_OnMovingDelegate = null;
        }
    }

    /// <summary>
    /// Second sink with the same attributes and forwarding pattern, for directory-manager callbacks
    /// whose parameters are all passed by value, so no handler result flows back to the caller.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class _ISCRConnectionDirManagerEvents_SinkHelper : _ISCRConnectionDirManagerEvents {
        
        /// <summary>
        /// Same cookie as in the cube-definition sink: set to zero at construction and not touched
        /// again here.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Six delegate fields, one for each of the six forwarding methods below.
        /// </summary>
        public _ISCRConnectionDirManagerEvents_OnDirectoryStructureChangedEventHandler m_OnDirectoryStructureChangedDelegate;

        public _ISCRConnectionDirManagerEvents_OnDirectoryItemStructureChangedEventHandler m_OnDirectoryItemStructureChangedDelegate;

        public _ISCRConnectionDirManagerEvents_OnConnectionDirectoryFetchedEventHandler m_OnConnectionDirectoryFetchedDelegate;

        public _ISCRConnectionDirManagerEvents_OnDirectoryItemChildrenFetchedEventHandler m_OnDirectoryItemChildrenFetchedDelegate;

        public _ISCRConnectionDirManagerEvents_OnTableFieldsFetchedEventHandler m_OnTableFieldsFetchedDelegate;

        public _ISCRConnectionDirManagerEvents_OnTablesFetchedEventHandler m_OnTablesFetchedDelegate;
        
        public void OnDirectoryStructureChanged(CrystalReportsDataDefModelLib.ConnectionDirectory a) {
            if ((this.m_OnDirectoryStructureChangedDelegate != null)) {
                this.m_OnDirectoryStructureChangedDelegate(a);
                return;
            }
        }

        public void OnDirectoryItemStructureChanged(CrystalReportsDataDefModelLib.ISCRDirectoryItem a) {
            if ((this.m_OnDirectoryItemStructureChangedDelegate != null)) {
                this.m_OnDirectoryItemStructureChangedDelegate(a);
                return;
            }
        }

        public void OnConnectionDirectoryFetched(CrystalReportsCommonObjectModelLib.ISAResultInfo a) {
            if ((this.m_OnConnectionDirectoryFetchedDelegate != null)) {
                this.m_OnConnectionDirectoryFetchedDelegate(a);
                return;
            }
        }

        /// <summary>
        /// Fetch callbacks pair the affected object with a result-info object, and both are
        /// forwarded together in the same order.
        /// </summary>
        public void OnDirectoryItemChildrenFetched(CrystalReportsDataDefModelLib.ISCRDirectoryItem a, CrystalReportsCommonObjectModelLib.ISAResultInfo b) {
            if ((this.m_OnDirectoryItemChildrenFetchedDelegate != null)) {
                this.m_OnDirectoryItemChildrenFetchedDelegate(a, b);
                return;
            }
        }

        public void OnTableFieldsFetched(CrystalReportsDataDefModelLib.DirectoryItems a, CrystalReportsCommonObjectModelLib.ISAResultInfo b) {
            if ((this.m_OnTableFieldsFetchedDelegate != null)) {
                this.m_OnTableFieldsFetchedDelegate(a, b);
                return;
            }
        }

        public void OnTablesFetched(CrystalReportsDataDefModelLib.ISCRDirectoryItem a, CrystalReportsCommonObjectModelLib.ISAResultInfo b) {
            if ((this.m_OnTablesFetchedDelegate != null)) {
                this.m_OnTablesFetchedDelegate(a, b);
                return;
            }
        }

        /// <summary>
        /// Starts with the cookie at zero and all six delegates null, so every callback is ignored
        /// until a handler is stored.
        /// </summary>
        internal _ISCRConnectionDirManagerEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnDirectoryStructureChangedDelegate = null;
            this.m_OnDirectoryItemStructureChangedDelegate = null;
            this.m_OnConnectionDirectoryFetchedDelegate = null;
            this.m_OnDirectoryItemChildrenFetchedDelegate = null;
            this.m_OnTableFieldsFetchedDelegate = null;
            this.m_OnTablesFetchedDelegate = null;
        }
    }
}
#pragma warning restore 1591
