/*
 * Implements _ISCRSubreportControllerEvents with no callbacks of its own, and holds only a public
 * cookie field that starts at 0.
 */
namespace CrystalReportsControllersLib
{
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ISCRSubreportControllerEvents_SinkHelper : _ISCRSubreportControllerEvents
    {
        public int m_dwCookie;

        /// <summary>
        /// Internal, so only this assembly can create the sink.
        /// </summary>
        internal _ISCRSubreportControllerEvents_SinkHelper()
        {
            m_dwCookie = 0;
            return;
        }
    }


}
