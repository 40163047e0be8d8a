namespace CrystalReportViewerExportLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// The sink ICrystalReportExportEvents_EventProvider advises on the connection point. Each
    /// instance carries one delegate and the cookie of its own connection; an event whose delegate
    /// is not set on this helper is ignored.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class ICrystalReportExportEvents_SinkHelper : ICrystalReportExportEvents
    {
        public ICrystalReportExportEvents_ExportCancelledEventHandler m_ExportCancelledDelegate;
        public ICrystalReportExportEvents_ExportFailedEventHandler m_ExportFailedDelegate;
        public ICrystalReportExportEvents_ExportCompleteEventHandler m_ExportCompleteDelegate;
        public int m_dwCookie;

        public void ExportCancelled()
        {
            if (m_ExportCancelledDelegate != null)
            {
                m_ExportCancelledDelegate();
            }
        }

        public void ExportFailed()
        {
            if (m_ExportFailedDelegate != null)
            {
                m_ExportFailedDelegate();
            }
        }

        public void ExportComplete()
        {
            if (m_ExportCompleteDelegate != null)
            {
                m_ExportCompleteDelegate();
            }
        }

        internal ICrystalReportExportEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ExportCancelledDelegate = null;
            m_ExportFailedDelegate = null;
            m_ExportCompleteDelegate = null;
        }
    }
}
