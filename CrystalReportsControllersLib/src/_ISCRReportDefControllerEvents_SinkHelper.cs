/*
 * Receives report-definition events through the interface it implements and passes each one to the
 * matching public delegate field, dropping it when that field is null. The internal constructor
 * starts all four delegates as null and the cookie as zero, so other code in this assembly must
 * fill them in. This class only stores the cookie.
 */
namespace CrystalReportsControllersLib{
[System.Runtime.InteropServices.TypeLibTypeAttribute(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
[System.Runtime.InteropServices.ClassInterfaceAttribute(System.Runtime.InteropServices.ClassInterfaceType.None)]
public sealed class _ISCRReportDefControllerEvents_SinkHelper  :
    _ISCRReportDefControllerEvents {public _ISCRReportDefControllerEvents_OnChangedEventHandler m_OnChangedDelegate;
public _ISCRReportDefControllerEvents_OnAddedEventHandler m_OnAddedDelegate;
public _ISCRReportDefControllerEvents_OnRemovedEventHandler m_OnRemovedDelegate;
public _ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler m_OnObjectBoundChangedDelegate;
public int m_dwCookie;
public void OnChanged (CaReportDefTypeEnum objectType, System.Object reportObject)
{
    // A null delegate means no handler is attached, so the event is skipped instead of raising
    // NullReferenceException.
    if (m_OnChangedDelegate != null)
    {
        m_OnChangedDelegate(objectType, reportObject);
    }
}
public void OnAdded (CaReportDefTypeEnum objectType, System.Object reportObject)
{
    if (m_OnAddedDelegate != null)
    {
        m_OnAddedDelegate(objectType, reportObject);
    }
}
public void OnRemoved (CaReportDefTypeEnum objectType, System.Object reportObject, bool flag)
{
    if (m_OnRemovedDelegate != null)
    {
        m_OnRemovedDelegate(objectType, reportObject, flag);
    }
}
/// <summary>
/// The position and size values reach the handler unchanged.
/// </summary>
public void OnObjectBoundChanged (CaReportDefTypeEnum objectType, System.Object reportObject, int left, int top, int width, int height)
{
    if (m_OnObjectBoundChangedDelegate != null)
    {
        m_OnObjectBoundChangedDelegate(objectType, reportObject, left, top, width, height);
    }
}
/// <summary>
/// Only code in this assembly can create a sink.
/// </summary>
internal _ISCRReportDefControllerEvents_SinkHelper ()
{
    m_dwCookie = 0;
    m_OnChangedDelegate = null;
    m_OnAddedDelegate = null;
    m_OnRemovedDelegate = null;
    m_OnObjectBoundChangedDelegate = null;
}
}

}
