namespace CrystalReportsControllersLib {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    ///The _ISCRSubreportControllerEvents_EventProvider is used to provide the client 
    ///with access to the IConnectionPoint's associated with the event interfaces and 
    ///implements the IDispose pattern to allow users to release event handling.
    ///</summary>
    internal sealed partial class _ISCRSubreportControllerEvents_EventProvider : _ISCRSubreportControllerEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Set only in the constructor and read only by Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            System.Guid tmpGuid = new System.Guid(new byte[] {
                        172,
                        228,
                        89,
                        35,
                        226,
                        28,
                        213,
                        17,
                        158,
                        88,
                        0,
                        144,
                        39,
                        65,
                        238,
                        128});
            // A failing HRESULT surfaces as an exception before m_ConnectionPoint is assigned.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGuid, out tempConnectionPoint);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(tempConnectionPoint));
            // The list and the connection point are created together, so both are non-null after a
            // successful Init.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        ///Initializes a new instance of the _ISCRSubreportControllerEvents_EventProvider class.
        ///</summary>
        public _ISCRSubreportControllerEvents_EventProvider(object RCWObject) {
            // This cast queries the RCW for IConnectionPointContainer and throws
            // InvalidCastException if the object does not implement it.
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(RCWObject));
        }
        
        /// <summary>
        ///Dispose the current _ISCRSubreportControllerEvents_EventProvider object.
        ///</summary>
        public void Dispose() {
            // Finalize runs first, and SuppressFinalize then stops the garbage collector from
            // calling it a second time.
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
