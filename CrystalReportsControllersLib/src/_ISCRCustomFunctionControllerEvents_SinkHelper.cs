using System.Runtime.InteropServices;

namespace CrystalReportsControllersLib
{

	/// <summary>
	/// _ISCRCustomFunctionControllerEvents_SinkHelper provides an implementation of 
	/// _ISCRCustomFunctionControllerEvents.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ClassInterface(ClassInterfaceType.None)]
	public sealed class _ISCRCustomFunctionControllerEvents_SinkHelper : _ISCRCustomFunctionControllerEvents
	{
		/// <summary>
		/// Store the cookie for unadvise.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// Delegate for OnChanged.
		/// </summary>
		public _ISCRCustomFunctionControllerEvents_OnChangedEventHandler m_OnChangedDelegate;

		/// <summary>
		/// Delegate for OnChanging.
		/// </summary>
		public _ISCRCustomFunctionControllerEvents_OnChangingEventHandler m_OnChangingDelegate;

		internal _ISCRCustomFunctionControllerEvents_SinkHelper()
		{
			// The cookie stays zero until a connection is advised, so unadvise should have a
			// cookie to pass.
			m_dwCookie = 0;
			m_OnChangedDelegate = null;
			m_OnChangingDelegate = null;
		}

		/// <summary>
		/// Raise OnChanged event.
		/// </summary>
		/// <param name="modifierType">modifierType</param>
		/// <param name="modifierIndex">modifierIndex</param>
		/// <param name="pModifierObject">pModifierObject</param>
		public void OnChanged(int modifierType, int modifierIndex, object pModifierObject)
		{
			// With no handler registered, the notification is accepted and silently dropped.
			if (m_OnChangedDelegate != null)
				m_OnChangedDelegate(modifierType, modifierIndex, pModifierObject); 
		}

		/// <summary>
		/// Raise OnChanging event.
		/// </summary>
		/// <param name="modifierType">modifierType</param>
		/// <param name="modifierIndex">modifierIndex</param>
		/// <param name="pModifierObject">pModifierObject</param>
		/// <param name="cancel">cancel</param>
		/// <param name="pExtendedData">pExtendedData</param>
		public void OnChanging(int modifierType, int modifierIndex, object pModifierObject, ref int cancel, ref object pExtendedData)
		{
			// With no handler, cancel and pExtendedData go back to the component unchanged. A
			// handler receives them as out parameters, so it must assign both and never sees the
			// incoming values. If several handlers are combined, the values from the last one
			// invoked are returned.
			if (m_OnChangingDelegate != null)
				m_OnChangingDelegate(modifierType, modifierIndex, pModifierObject, out cancel, out pExtendedData); 
		}

	}

}
