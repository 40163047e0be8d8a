/*
 * Connects .NET delegates to COM events raised through a connection-point container, for two event
 * interfaces that work the same way. On first use, each add method looks up the connection point
 * through Init. It then creates a sink helper, calls Advise, and stores the returned cookie and
 * the delegate in the helper before adding it to a shared list. Each remove method finds the first
 * helper holding an equal delegate and calls Unadvise with its cookie. When the last helper goes,
 * it releases the connection point, so the next add starts over with Init. All shared state is
 * changed under lock(this).
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;

namespace CrystalReportsControllersLib
{
	/// <summary>
	/// Event provider class for _ISCRDataDefControllerEvents
	/// </summary>
	sealed partial class _ISCRDataDefControllerEvents_EventProvider : 
		_ISCRDataDefControllerEvents_Event, IDisposable
	{
		//
		// Private state

		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer
			m_ConnectionPointContainer;
		/// <summary>
		/// One sink helper per successful add call, each with its own cookie. Null before the first
		/// add and again after the last helper is removed; remove methods use the null to return
		/// early.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means "not looked up yet". Every add method tests it to decide whether Init must
		/// run first.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint
			m_ConnectionPoint;

		//
		// Private helpers

		/// <summary>
		/// Looks up the connection point for the event interface.
		/// </summary>
		private void Init()
		{
			// Init runs only while m_ConnectionPoint is null, and that is the only time the helper
			// list is replaced.
			System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
			// This GUID selects the outgoing event interface that the container is asked for.
			Guid iid = new Guid("8B4263B7-EB6F-4981-A407-9A570A9378AC");
			// A failing HRESULT comes back as an exception. The assignments below are then
			// skipped, m_ConnectionPoint stays null, and the next add tries again.
			m_ConnectionPointContainer.FindConnectionPoint(ref iid, out pCP);
			m_ConnectionPoint = pCP;
			// A fresh empty list is created for each new connection point, so a count of one in a
			// remove method means exactly one live subscription.
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		//
		// Public interface
		public void add_OnChanged(_ISCRDataDefControllerEvents_OnChangedEventHandler _OnChangedDelegate)
		{
			// The lock keeps the null check, Advise and list update in one step, so two threads
			// cannot both run Init or interleave list changes.
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				// Every call makes its own helper, even for a delegate already added. Adding the
				// same delegate twice gives two cookies and needs two removes.
				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				// The helper is passed to Advise as the event sink. If Advise throws, the helper
				// is never stored and the list is unchanged.
				m_ConnectionPoint.Advise(sh, out dwCookie);
				// The cookie must be kept, because Unadvise in the remove method needs it to end
				// this particular subscription.
				sh.m_dwCookie = dwCookie;
				// Only the OnChanged field is set. The remove methods for other events see null
				// here and skip this helper.
				sh.m_OnChangedDelegate = _OnChangedDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes at most one subscription, the first one in add order whose OnChanged delegate
		/// equals the argument. A delegate that was never added leaves everything unchanged.
		/// </summary>
		public void remove_OnChanged(_ISCRDataDefControllerEvents_OnChangedEventHandler _OnChangedDelegate)
		{
			lock (this)
			{
				// A null list means nothing is subscribed, so the call returns without touching
				// the connection point.
				if (m_aEventSinkHelpers != null)
				{
					// The count is read before the loop. That is valid because the loop breaks
					// immediately after RemoveAt, so the shrunk list is never indexed.
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						// Delegate Equals matches on target and method. A new delegate made from
						// the same instance method therefore removes the stored one.
						if (sh.m_OnChangedDelegate != null && sh.m_OnChangedDelegate.Equals(_OnChangedDelegate))
						{
							// The helper leaves the list before Unadvise. If Unadvise throws, the
							// list already no longer holds it.
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							// The count is taken before removal. Example: add OnChanged and then
							// OnAdded, giving a count of 2. Removing OnChanged keeps the
							// connection point. A later remove_OnAdded sees a count of 1, releases
							// the connection point and nulls both fields.
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								// With both fields null, the next add call runs Init again and
								// gets a new connection point and an empty list.
								m_aEventSinkHelpers = null;
							}
							// Stops after the first match, so any duplicate registrations of the
							// same delegate stay subscribed.
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Follows add_OnChanged step for step, except that only the helper's OnAdded field is
		/// filled.
		/// </summary>
		public void add_OnAdded(_ISCRDataDefControllerEvents_OnAddedEventHandler _OnAddedDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnAddedDelegate = _OnAddedDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Same search-and-release logic as remove_OnChanged, matching on the OnAdded field.
		/// </summary>
		public void remove_OnAdded(_ISCRDataDefControllerEvents_OnAddedEventHandler _OnAddedDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnAddedDelegate != null && sh.m_OnAddedDelegate.Equals(_OnAddedDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnRemoved delegate through its own helper and cookie.
		/// </summary>
		public void add_OnRemoved(_ISCRDataDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnRemovedDelegate = _OnRemovedDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Unsubscribes the first helper whose OnRemoved delegate is equal. The connection point is
		/// released when that helper was the only one left.
		/// </summary>
		public void remove_OnRemoved(_ISCRDataDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnRemovedDelegate != null && sh.m_OnRemovedDelegate.Equals(_OnRemovedDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnMoved delegate. The shared list can hold helpers for different events
		/// side by side.
		/// </summary>
		public void add_OnMoved(_ISCRDataDefControllerEvents_OnMovedEventHandler _OnMovedDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnMovedDelegate = _OnMovedDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Matches only the OnMoved field. Helpers added for other events never match here.
		/// </summary>
		public void remove_OnMoved(_ISCRDataDefControllerEvents_OnMovedEventHandler _OnMovedDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnMovedDelegate != null && sh.m_OnMovedDelegate.Equals(_OnMovedDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnChanging delegate through a separate Advise call.
		/// </summary>
		public void add_OnChanging(_ISCRDataDefControllerEvents_OnChangingEventHandler _OnChangingDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnChangingDelegate = _OnChangingDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes one OnChanging subscription. The count-of-one rule counts helpers for all
		/// events, not just this one.
		/// </summary>
		public void remove_OnChanging(_ISCRDataDefControllerEvents_OnChangingEventHandler _OnChangingDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnChangingDelegate != null && sh.m_OnChangingDelegate.Equals(_OnChangingDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnAdding delegate, running Init first if no connection point is held.
		/// </summary>
		public void add_OnAdding(_ISCRDataDefControllerEvents_OnAddingEventHandler _OnAddingDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnAddingDelegate = _OnAddingDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes the first equal OnAdding subscription, or does nothing if there is none.
		/// </summary>
		public void remove_OnAdding(_ISCRDataDefControllerEvents_OnAddingEventHandler _OnAddingDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnAddingDelegate != null && sh.m_OnAddingDelegate.Equals(_OnAddingDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnRemoving delegate with its own cookie.
		/// </summary>
		public void add_OnRemoving(_ISCRDataDefControllerEvents_OnRemovingEventHandler _OnRemovingDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnRemovingDelegate = _OnRemovingDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes one OnRemoving subscription by cookie, after removing its helper from the list.
		/// </summary>
		public void remove_OnRemoving(_ISCRDataDefControllerEvents_OnRemovingEventHandler _OnRemovingDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnRemovingDelegate != null && sh.m_OnRemovingDelegate.Equals(_OnRemovingDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnMoving delegate.
		/// </summary>
		public void add_OnMoving(_ISCRDataDefControllerEvents_OnMovingEventHandler _OnMovingDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnMovingDelegate = _OnMovingDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes the first helper whose OnMoving delegate is equal to the argument.
		/// </summary>
		public void remove_OnMoving(_ISCRDataDefControllerEvents_OnMovingEventHandler _OnMovingDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnMovingDelegate != null && sh.m_OnMovingDelegate.Equals(_OnMovingDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnBeginTransaction delegate through a new helper.
		/// </summary>
		public void add_OnBeginTransaction(_ISCRDataDefControllerEvents_OnBeginTransactionEventHandler _OnBeginTransactionDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnBeginTransactionDelegate = _OnBeginTransactionDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes one OnBeginTransaction subscription. When it was the last helper of any kind,
		/// the connection point is released.
		/// </summary>
		public void remove_OnBeginTransaction(_ISCRDataDefControllerEvents_OnBeginTransactionEventHandler _OnBeginTransactionDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnBeginTransactionDelegate != null && sh.m_OnBeginTransactionDelegate.Equals(_OnBeginTransactionDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnEndTransaction delegate through a new helper.
		/// </summary>
		public void add_OnEndTransaction(_ISCRDataDefControllerEvents_OnEndTransactionEventHandler _OnEndTransactionDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRDataDefControllerEvents_SinkHelper sh =
					new _ISCRDataDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnEndTransactionDelegate = _OnEndTransactionDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes one OnEndTransaction subscription, with the same single-match behaviour as the
		/// other remove methods.
		/// </summary>
		public void remove_OnEndTransaction(_ISCRDataDefControllerEvents_OnEndTransactionEventHandler _OnEndTransactionDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRDataDefControllerEvents_SinkHelper sh =
							(_ISCRDataDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnEndTransactionDelegate != null && sh.m_OnEndTransactionDelegate.Equals(_OnEndTransactionDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		// ctor
		public _ISCRDataDefControllerEvents_EventProvider(
			Object pContainer)
		{
			// The cast throws InvalidCastException if the argument does not implement
			// IConnectionPointContainer. No connection point is looked up until the first add.
			m_ConnectionPointContainer =
				(System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pContainer;
		}
		public void Dispose()
		{
			// MethodInfo.Invoke dispatches virtually, so this runs whatever Finalize the
			// instance's runtime type has. The body itself does not unadvise any subscriptions.
			typeof(Object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			// After that explicit call, the garbage collector is told not to run the finalizer a
			// second time.
			GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// Event provider class for _ISCRReportDefControllerEvents
	/// </summary>
	sealed partial class _ISCRReportDefControllerEvents_EventProvider : 
		_ISCRReportDefControllerEvents_Event, IDisposable
	{
		//
		// Private state

		private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer
			m_ConnectionPointContainer;
		/// <summary>
		/// Same role as the helper list in the data-definition provider: one entry per add call,
		/// null when nothing is subscribed.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null until Init runs, and set back to null after the last subscription is removed.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint
			m_ConnectionPoint;

		//
		// Private helpers

		/// <summary>
		/// Looks up the connection point for the event interface.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint pCP = null;
			// This GUID names a different outgoing interface, so this provider gets its own
			// connection point from the container.
			Guid iid = new Guid("7B2A926B-B7E6-11D3-9DCF-00902741EE80");
			m_ConnectionPointContainer.FindConnectionPoint(ref iid, out pCP);
			m_ConnectionPoint = pCP;
			// The list is recreated together with the connection point, so the two are always set
			// or cleared as a pair.
			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		//
		// Public interface
		public void add_OnChanged(_ISCRReportDefControllerEvents_OnChangedEventHandler _OnChangedDelegate)
		{
			// Locking on the provider instance serializes all adds and removes on it.
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRReportDefControllerEvents_SinkHelper sh =
					new _ISCRReportDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				// Each call registers a separate sink. The cookie stored below is the only handle
				// for later removal.
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnChangedDelegate = _OnChangedDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Searches in add order and removes only the first helper whose OnChanged delegate is
		/// equal.
		/// </summary>
		public void remove_OnChanged(_ISCRReportDefControllerEvents_OnChangedEventHandler _OnChangedDelegate)
		{
			lock (this)
			{
				// Returns at once when nothing has been subscribed, or when everything has already
				// been removed.
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRReportDefControllerEvents_SinkHelper sh =
							(_ISCRReportDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnChangedDelegate != null && sh.m_OnChangedDelegate.Equals(_OnChangedDelegate))
						{
							// Removing the helper before Unadvise means a throwing Unadvise still
							// leaves it out of the list.
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							// A count of one here means the list is now empty. The COM reference
							// is released, and both fields are cleared so a later add calls Init
							// again.
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnAdded delegate. Only that field of the new helper is set.
		/// </summary>
		public void add_OnAdded(_ISCRReportDefControllerEvents_OnAddedEventHandler _OnAddedDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRReportDefControllerEvents_SinkHelper sh =
					new _ISCRReportDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnAddedDelegate = _OnAddedDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes the first equal OnAdded subscription, skipping helpers added for other events.
		/// </summary>
		public void remove_OnAdded(_ISCRReportDefControllerEvents_OnAddedEventHandler _OnAddedDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRReportDefControllerEvents_SinkHelper sh =
							(_ISCRReportDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnAddedDelegate != null && sh.m_OnAddedDelegate.Equals(_OnAddedDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnRemoved delegate with its own Advise cookie.
		/// </summary>
		public void add_OnRemoved(_ISCRReportDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRReportDefControllerEvents_SinkHelper sh =
					new _ISCRReportDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnRemovedDelegate = _OnRemovedDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes one OnRemoved subscription and releases the connection point if it was the last
		/// helper.
		/// </summary>
		public void remove_OnRemoved(_ISCRReportDefControllerEvents_OnRemovedEventHandler _OnRemovedDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRReportDefControllerEvents_SinkHelper sh =
							(_ISCRReportDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnRemovedDelegate != null && sh.m_OnRemovedDelegate.Equals(_OnRemovedDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		/// <summary>
		/// Subscribes an OnObjectBoundChanged delegate, running Init first if needed.
		/// </summary>
		public void add_OnObjectBoundChanged(_ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler _OnObjectBoundChangedDelegate)
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				_ISCRReportDefControllerEvents_SinkHelper sh =
					new _ISCRReportDefControllerEvents_SinkHelper();
				int dwCookie = 0;
				m_ConnectionPoint.Advise(sh, out dwCookie);
				sh.m_dwCookie = dwCookie;
				sh.m_OnObjectBoundChangedDelegate = _OnObjectBoundChangedDelegate;
				m_aEventSinkHelpers.Add(sh);
			}
		}
		/// <summary>
		/// Removes the first helper whose OnObjectBoundChanged delegate is equal. Duplicates need
		/// one call each.
		/// </summary>
		public void remove_OnObjectBoundChanged(_ISCRReportDefControllerEvents_OnObjectBoundChangedEventHandler _OnObjectBoundChangedDelegate)
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_ISCRReportDefControllerEvents_SinkHelper sh =
							(_ISCRReportDefControllerEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sh.m_OnObjectBoundChangedDelegate != null && sh.m_OnObjectBoundChangedDelegate.Equals(_OnObjectBoundChangedDelegate))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sh.m_dwCookie);
							if (count == 1)
							{
								System.Runtime.InteropServices.Marshal.ReleaseComObject(
									m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		// ctor
		public _ISCRReportDefControllerEvents_EventProvider(
			Object pContainer)
		{
			// Only the container is stored here. The connection point lookup waits for the first
			// add call.
			m_ConnectionPointContainer =
				(System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pContainer;
		}
		public void Dispose()
		{
			// Runs the instance's finalizer through reflection and then suppresses the garbage
			// collector's own finalizer run.
			typeof(Object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}
}
