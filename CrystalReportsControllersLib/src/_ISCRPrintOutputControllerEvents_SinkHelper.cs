/*
 * Relays print-output controller notifications to two public delegate fields, and does nothing for
 * a callback whose field is null.
 */
namespace CrystalReportsControllersLib
{
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _ISCRPrintOutputControllerEvents_SinkHelper : _ISCRPrintOutputControllerEvents
    {
        /// <summary>
        /// Set to 0 in the constructor and never read by this class.
        /// </summary>
        public int m_dwCookie;

        public _ISCRPrintOutputControllerEvents_OnChangedEventHandler m_OnChangedDelegate;

        public _ISCRPrintOutputControllerEvents_OnChangingEventHandler m_OnChangingDelegate;

        public void OnChanged(object a)
        {
            if (m_OnChangedDelegate == null)
            {
            }
            else
            {
                this.m_OnChangedDelegate(a);
                return;
            }
        }

        /// <summary>
        /// The handler receives b and c as out and must assign both, and its values return through
        /// the ref parameters. With no handler, the caller's values stay as passed.
        /// </summary>
        public void OnChanging(object a, ref int b, ref object c)
        {
            if (m_OnChangingDelegate == null)
            {
            }
            else
            {
                this.m_OnChangingDelegate(a, out b, out c);
                return;
            }
        }

        internal _ISCRPrintOutputControllerEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnChangedDelegate = null;
            m_OnChangingDelegate = null;
            return;
        }
    }


}
