/*
 * Bridges COM connection-point events from a document object to .NET event subscribers, using two
 * provider classes that differ only in the outgoing interface id they look up and the sink helper
 * type they create. Each provider keeps a weak reference to the object it was built with, and the
 * first add on any of its events calls Init, which fetches the connection point and creates the
 * helper list. Every add makes a new sink helper, advises it, and stores its cookie and delegate
 * in the list. A remove unadvises the first matching helper, and when that was the last one it
 * releases the connection point so the next add starts over through Init. Dispose unadvises every
 * remaining helper and releases the connection point the same way, and add, remove and Dispose all
 * lock on the provider instance.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;

namespace ESRI.ArcGIS.ArcGlobe
{
	#region IGMxDocumentEventsDisp_EventProvider

	/// <summary>
	/// Internal Event Provider class, used by IGMxDocumentEventsDisp_Event.
	/// EventProviders allow outbound interface and events to be exposed.
	/// </summary>
	internal sealed class IGMxDocumentEventsDisp_EventProvider : IGMxDocumentEventsDisp_Event, IDisposable
	{
		/// <summary>
		/// Short weak reference to the object passed to the constructor, so the provider alone does
		/// not keep that object alive; Init reads its Target and needs it to still be alive at the
		/// first add.
		/// </summary>
		private WeakReference m_wkConnectionPointContainer;
		/// <summary>
		/// One sink helper per successful add, across all six events, in subscription order; null
		/// until Init runs and set back to null once the last helper is removed or the provider is
		/// disposed.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Non-null exactly while the helper list is non-null; add uses a null value here as the
		/// signal to run Init again.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// The cast throws InvalidCastException at construction if the object is not a connection
		/// point container, so a bad argument fails here rather than at the first subscription.
		/// </summary>
		public IGMxDocumentEventsDisp_EventProvider(object pAx)
		{
			m_wkConnectionPointContainer = new WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pAx, false);
		}

		/// <summary>
		/// Lazy setup, called only from the add accessors while the lock is held, so the connection
		/// point is found only once a handler is actually attached.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint icp = null;
			// Fixed id of the outgoing event interface whose connection point this provider
			// attaches to.
			Guid guid = new Guid( new byte[]{
				210, 205, 97, 180, 109, 33, 214, 17, 178, 179, 0, 80, 139, 205, 222, 40} /* {B461CDD2-216D-11D6-B2B3-00508BCDDE28} */ );
			((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref guid, out icp);
			// The helper list is created together with the connection point, so the two fields
			// stay either both set or both null.
			m_ConnectionPoint = icp;
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// Each add advises a new sink, so attaching the same delegate twice gives two helpers with
		/// two cookies and the handler runs twice per event until it is removed twice.
		/// </summary>
		public event IGMxDocumentEventsDisp_OnContextMenuEventHandler OnContextMenu
		{
		add
		{
			lock (this)
			{
				// After a full teardown by remove or Dispose this is null again, so a later add
				// reconnects instead of using a released object.
				if (m_ConnectionPoint == null)
					Init();

				// The helper carries one delegate field per event and only the field for this
				// event is filled, which is how remove tells helpers of different events apart.
				IGMxDocumentEventsDisp_SinkHelper sinkHelper = new IGMxDocumentEventsDisp_SinkHelper();
				int iCookie = 0;
				// Advise runs before the helper is added to the list, so if it throws, nothing is
				// recorded and the list holds only sinks that were actually connected.
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				// The delegate is stored after Advise returns but still inside the lock, and
				// remove and Dispose take the same lock, so neither can see the helper half set
				// up.
				sinkHelper.m_OnContextMenuDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				// With no handler ever attached, or after the last one was removed or Dispose ran,
				// removing is a no-op.
				if (m_aEventSinkHelpers == null)
					return;

				// The count is read before any removal; because the loop breaks right after
				// RemoveAt, the stale bound is never used to index the shorter list.
				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEventsDisp_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEventsDisp_SinkHelper;
					// Helpers from other events have null in this field and are skipped; a null
					// value never matches, since Equals(null) is false, so removing null changes
					// nothing.
					if (sinkHelper.m_OnContextMenuDelegate != null && sinkHelper.m_OnContextMenuDelegate.Equals(value) == true)
					{
						// Only the first match is removed; with two helpers for the same delegate,
						// one remove call detaches one of them.
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						// The count is from before removal, so a value of 1 means the helper just
						// removed was the last; for example, with three helpers removing one
						// leaves the connection point live, while with one helper it is released
						// and both fields are cleared.
						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}

						// Stopping here keeps any other helper holding an equal delegate
						// subscribed.
						break;
					}
				}
			}
		}
		}
		/// <summary>
		/// Same advise and unadvise pattern as OnContextMenu, keyed on the NewDocument delegate
		/// field of the helper.
		/// </summary>
		public event IGMxDocumentEventsDisp_NewDocumentEventHandler NewDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEventsDisp_SinkHelper sinkHelper = new IGMxDocumentEventsDisp_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_NewDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEventsDisp_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEventsDisp_SinkHelper;
					if (sinkHelper.m_NewDocumentDelegate != null && sinkHelper.m_NewDocumentDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// Same pattern, keyed on the OpenDocument delegate field.
		/// </summary>
		public event IGMxDocumentEventsDisp_OpenDocumentEventHandler OpenDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEventsDisp_SinkHelper sinkHelper = new IGMxDocumentEventsDisp_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_OpenDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEventsDisp_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEventsDisp_SinkHelper;
					if (sinkHelper.m_OpenDocumentDelegate != null && sinkHelper.m_OpenDocumentDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// Same pattern, keyed on the BeforeCloseDocument delegate field.
		/// </summary>
		public event IGMxDocumentEventsDisp_BeforeCloseDocumentEventHandler BeforeCloseDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEventsDisp_SinkHelper sinkHelper = new IGMxDocumentEventsDisp_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_BeforeCloseDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEventsDisp_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEventsDisp_SinkHelper;
					if (sinkHelper.m_BeforeCloseDocumentDelegate != null && sinkHelper.m_BeforeCloseDocumentDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// Same pattern, keyed on the CloseDocument delegate field.
		/// </summary>
		public event IGMxDocumentEventsDisp_CloseDocumentEventHandler CloseDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEventsDisp_SinkHelper sinkHelper = new IGMxDocumentEventsDisp_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_CloseDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEventsDisp_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEventsDisp_SinkHelper;
					if (sinkHelper.m_CloseDocumentDelegate != null && sinkHelper.m_CloseDocumentDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// Same pattern, keyed on the VBAReset delegate field; all six events share the one
		/// connection point and helper list, so the connection point is released only when the last
		/// helper of any event is removed.
		/// </summary>
		public event IGMxDocumentEventsDisp_VBAResetEventHandler VBAReset
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEventsDisp_SinkHelper sinkHelper = new IGMxDocumentEventsDisp_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_VBAResetDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEventsDisp_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEventsDisp_SinkHelper;
					if (sinkHelper.m_VBAResetDelegate != null && sinkHelper.m_VBAResetDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
/// Releases resources associated with the event sink.
/// </summary>
public void Dispose()
{
	// Detaches every advised sink, releases the connection point and suppresses finalization.
	lock (this)
	{
		try
		{
			// A null connection point means Init never ran or everything was already torn down, so
			// a repeated Dispose does nothing inside the lock.
			if (m_ConnectionPoint != null)
			{
				// Every helper is unadvised by its cookie, whatever event it belongs to, because
				// they all share this one connection point.
				for (int i = 0; i < m_aEventSinkHelpers.Count; i++)
				{
					IGMxDocumentEventsDisp_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEventsDisp_SinkHelper;
					m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
				}
				// The fields are cleared before the release call, so if ReleaseComObject throws,
				// the provider still reads as torn down and a later add goes through Init again.
				object connectionPoint = m_ConnectionPoint;
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
				System.Runtime.InteropServices.Marshal.ReleaseComObject(connectionPoint);
			}
		}
		catch (Exception)
		{
		}
	}
	// Runs outside the lock and after the try, so it happens even when teardown threw and the
	// exception was swallowed.
	GC.SuppressFinalize(this);
}
}

#endregion
	#region IGMxDocumentEvents_EventProvider

	/// <summary>
	/// Internal Event Provider class, used by IGMxDocumentEvents_Event.
	/// EventProviders allow outbound interface and events to be exposed.
	/// </summary>
	internal sealed class IGMxDocumentEvents_EventProvider : IGMxDocumentEvents_Event, IDisposable
	{
		/// <summary>
		/// Same role as in the other provider; here the weak target must still be alive when the
		/// first add calls Init.
		/// </summary>
		private WeakReference m_wkConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Takes the same kind of object as the other provider; only the connection point chosen in
		/// Init differs.
		/// </summary>
		public IGMxDocumentEvents_EventProvider(object pAx)
		{
			m_wkConnectionPointContainer = new WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pAx, false);
		}

		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint icp = null;
			// Fixed id of the second outgoing event interface; it differs from the other
			// provider's id, so the two providers attach to separate connection points on the same
			// container.
			Guid guid = new Guid( new byte[]{
				213, 205, 97, 180, 109, 33, 214, 17, 178, 179, 0, 80, 139, 205, 222, 40} /* {B461CDD5-216D-11D6-B2B3-00508BCDDE28} */ );
			((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref guid, out icp);
			m_ConnectionPoint = icp;
			m_aEventSinkHelpers = new ArrayList();
		}

		/// <summary>
		/// Offers the same five document events as the other provider except VBAReset, through
		/// IGMxDocumentEvents_SinkHelper instances.
		/// </summary>
		public event IGMxDocumentEvents_OnContextMenuEventHandler OnContextMenu
		{
		add
		{
			lock (this)
			{
				// Any of the five add accessors can trigger Init, and whichever runs first creates
				// the connection point and list that all five then share.
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEvents_SinkHelper sinkHelper = new IGMxDocumentEvents_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_OnContextMenuDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				// The removal rules match the other provider: only the first equal delegate in
				// this event's field is detached, and a null value matches nothing.
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEvents_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEvents_SinkHelper;
					if (sinkHelper.m_OnContextMenuDelegate != null && sinkHelper.m_OnContextMenuDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						// Teardown happens only when the list held exactly one helper before this
						// removal, so mixed subscriptions across the five events keep the
						// connection point alive until the last one goes.
						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}

						break;
					}
				}
			}
		}
		}
		public event IGMxDocumentEvents_NewDocumentEventHandler NewDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEvents_SinkHelper sinkHelper = new IGMxDocumentEvents_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_NewDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEvents_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEvents_SinkHelper;
					if (sinkHelper.m_NewDocumentDelegate != null && sinkHelper.m_NewDocumentDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}

						break;
					}
				}
			}
		}
		}
		public event IGMxDocumentEvents_OpenDocumentEventHandler OpenDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEvents_SinkHelper sinkHelper = new IGMxDocumentEvents_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_OpenDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEvents_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEvents_SinkHelper;
					if (sinkHelper.m_OpenDocumentDelegate != null && sinkHelper.m_OpenDocumentDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}

						break;
					}
				}
			}
		}
		}
		public event IGMxDocumentEvents_BeforeCloseDocumentEventHandler BeforeCloseDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEvents_SinkHelper sinkHelper = new IGMxDocumentEvents_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_BeforeCloseDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEvents_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEvents_SinkHelper;
					if (sinkHelper.m_BeforeCloseDocumentDelegate != null && sinkHelper.m_BeforeCloseDocumentDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
						}

						break;
					}
				}
			}
		}
		}
		public event IGMxDocumentEvents_CloseDocumentEventHandler CloseDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IGMxDocumentEvents_SinkHelper sinkHelper = new IGMxDocumentEvents_SinkHelper();
				int iCookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out iCookie);
				sinkHelper.m_dwCookie = iCookie;
				sinkHelper.m_CloseDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers == null)
					return;

				int iEventSinkCount = m_aEventSinkHelpers.Count;
				for (int i = 0; i < iEventSinkCount; i++)
				{
					IGMxDocumentEvents_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEvents_SinkHelper;
					if (sinkHelper.m_CloseDocumentDelegate != null && sinkHelper.m_CloseDocumentDelegate.Equals(value) == true)
					{
						m_aEventSinkHelpers.RemoveAt(i);
						m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);

						if (iEventSinkCount <= 1)
						{
							System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
/// Releases resources associated with the event sink.
/// </summary>
public void Dispose()
{
	// Detaches every advised sink, releases the connection point and suppresses finalization.
	lock (this)
	{
		try
		{
			// The same null check makes a repeated or early Dispose harmless here too.
			if (m_ConnectionPoint != null)
			{
				for (int i = 0; i < m_aEventSinkHelpers.Count; i++)
				{
					IGMxDocumentEvents_SinkHelper sinkHelper = m_aEventSinkHelpers[i] as IGMxDocumentEvents_SinkHelper;
					m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
				}
				// The reference is taken into a local so the fields can be nulled before the
				// release call, keeping both fields consistent even if the release throws.
				object connectionPoint = m_ConnectionPoint;
				m_ConnectionPoint = null;
				m_aEventSinkHelpers = null;
				System.Runtime.InteropServices.Marshal.ReleaseComObject(connectionPoint);
			}
		}
		catch (Exception)
		{
		}
	}
	// Called after the lock is released, whether teardown succeeded or its exception was
	// swallowed.
	GC.SuppressFinalize(this);
}
}

#endregion
}
