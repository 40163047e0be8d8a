/*
 * Receives event calls through the _ISCRDataDefControllerEvents interface and forwards each one to
 * the matching public delegate field, doing nothing when that field is null. Each of the ten
 * callbacks reads only its own field, so handlers can be attached or cleared one at a time by
 * whatever code holds the instance. The four "-ing" callbacks pass their ref status and data
 * arguments to the delegate as out arguments, which lets the handler decide what goes back to the
 * caller. The constructor is internal, so instances can only be created within this assembly.
 */
namespace CrystalReportsControllersLib
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterfaceType.None generates no class interface, so COM callers reach this object only
    /// through the interfaces it implements. FHidden marks the type as hidden in type-library
    /// browsers.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class _ISCRDataDefControllerEvents_SinkHelper : _ISCRDataDefControllerEvents
    {
        /// <summary>
        /// There is one handler field per event, and a null field means that event is silently
        /// ignored.
        /// </summary>
        public _ISCRDataDefControllerEvents_OnChangedEventHandler m_OnChangedDelegate;
        public _ISCRDataDefControllerEvents_OnAddedEventHandler m_OnAddedDelegate;
        public _ISCRDataDefControllerEvents_OnRemovedEventHandler m_OnRemovedDelegate;
        public _ISCRDataDefControllerEvents_OnMovedEventHandler m_OnMovedDelegate;
        public _ISCRDataDefControllerEvents_OnChangingEventHandler m_OnChangingDelegate;
        public _ISCRDataDefControllerEvents_OnAddingEventHandler m_OnAddingDelegate;
        public _ISCRDataDefControllerEvents_OnRemovingEventHandler m_OnRemovingDelegate;
        public _ISCRDataDefControllerEvents_OnMovingEventHandler m_OnMovingDelegate;
        public _ISCRDataDefControllerEvents_OnBeginTransactionEventHandler m_OnBeginTransactionDelegate;
        public _ISCRDataDefControllerEvents_OnEndTransactionEventHandler m_OnEndTransactionDelegate;
        /// <summary>
        /// This field is set to zero in the constructor, and nothing in this class reads or changes
        /// it afterwards.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// The arguments are passed through unchanged, and both return paths end the call the same
        /// way.
        /// </summary>
        public void OnChanged(CrDataDefTypeEnum objectType, int index, object item)
        {
            if (m_OnChangedDelegate != null)
            {
                m_OnChangedDelegate(objectType, index, item);
                return;
            }
            return;
        }

        public void OnAdded(CrDataDefTypeEnum objectType, int index, object item)
        {
            if (m_OnAddedDelegate != null)
            {
                m_OnAddedDelegate(objectType, index, item);
                return;
            }
            return;
        }

        public void OnRemoved(CrDataDefTypeEnum objectType, int index, object item)
        {
            if (m_OnRemovedDelegate != null)
            {
                m_OnRemovedDelegate(objectType, index, item);
                return;
            }
            return;
        }

        public void OnMoved(CrDataDefTypeEnum objectType, int fromIndex, int toIndex, object item)
        {
            if (m_OnMovedDelegate != null)
            {
                m_OnMovedDelegate(objectType, fromIndex, toIndex, item);
                return;
            }
            return;
        }

        /// <summary>
        /// The delegate takes status and data as out parameters, so it must assign both, and the
        /// values the caller passed in are replaced. With no delegate attached, the caller gets its
        /// own values back untouched.
        /// </summary>
        public void OnChanging(CrDataDefTypeEnum objectType, int index, object item, ref int status, ref object data)
        {
            if (m_OnChangingDelegate != null)
            {
                m_OnChangingDelegate(objectType, index, item, out status, out data);
                return;
            }
            return;
        }

        /// <summary>
        /// This method forwards the same way as OnChanging, with the same overwrite rule for status
        /// and data.
        /// </summary>
        public void OnAdding(CrDataDefTypeEnum objectType, int index, object item, ref int status, ref object data)
        {
            if (m_OnAddingDelegate != null)
            {
                m_OnAddingDelegate(objectType, index, item, out status, out data);
                return;
            }
            return;
        }

        public void OnRemoving(CrDataDefTypeEnum objectType, int index, object item, ref int status, ref object data)
        {
            if (m_OnRemovingDelegate != null)
            {
                m_OnRemovingDelegate(objectType, index, item, out status, out data);
                return;
            }
            return;
        }

        /// <summary>
        /// This callback carries both fromIndex and toIndex, unlike the other "-ing" callbacks. The
        /// ref-to-out handling of status and data is the same.
        /// </summary>
        public void OnMoving(CrDataDefTypeEnum objectType, int fromIndex, int toIndex, object item, ref int status, ref object data)
        {
            if (m_OnMovingDelegate != null)
            {
                m_OnMovingDelegate(objectType, fromIndex, toIndex, item, out status, out data);
                return;
            }
            return;
        }

        /// <summary>
        /// Nothing here pairs this call with OnEndTransaction, so an end can be forwarded without a
        /// preceding begin.
        /// </summary>
        public void OnBeginTransaction()
        {
            if (m_OnBeginTransactionDelegate != null)
            {
                m_OnBeginTransactionDelegate();
                return;
            }
            return;
        }

        public void OnEndTransaction()
        {
            if (m_OnEndTransactionDelegate != null)
            {
                m_OnEndTransactionDelegate();
                return;
            }
            return;
        }

        /// <summary>
        /// Every field is set explicitly to its default value. A new instance would already hold
        /// these values, so the assignments only make the starting state visible.
        /// </summary>
        internal _ISCRDataDefControllerEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_OnChangedDelegate = null;
            m_OnAddedDelegate = null;
            m_OnRemovedDelegate = null;
            m_OnMovedDelegate = null;
            m_OnChangingDelegate = null;
            m_OnAddingDelegate = null;
            m_OnRemovingDelegate = null;
            m_OnMovingDelegate = null;
            m_OnBeginTransactionDelegate = null;
            m_OnEndTransactionDelegate = null;
        }
    }
}
