/*
 * Bridges COM connection-point events to .NET events: each handler added to one of the seven
 * events gets its own IDocumentEvents_SinkHelper, which is advised on a connection point found
 * through a weakly held IConnectionPointContainer, and the returned cookie is kept so the sink can
 * be unadvised later. Init looks up the connection point lazily on the first add. It is shared by
 * all events and released once the last helper of any event is removed. Every add, remove and
 * teardown path locks on the instance because they share the connection point and the helper list.
 * Dispose runs the finalizer body once and then suppresses the finalizer.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	internal sealed partial class IDocumentEvents_EventProvider : IDocumentEvents_Event, System.IDisposable
	{
		/// <summary>
		/// Held weakly so this provider does not keep the source container alive; Init reads
		/// Target, so the container must still be reachable when the first handler is added after a
		/// release.
		/// </summary>
		private WeakReference m_wkConnectionPointContainer;
		/// <summary>
		/// One entry per added handler across all seven events; it is null before the first add and
		/// again after the last remove, so both null and empty mean no sinks.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;

		/// <summary>
		/// Null means not initialised; every add tests it to decide whether Init must run first,
		/// and a last remove or teardown sets it back to null.
		/// </summary>
		IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Finds the connection point for the event interface and starts a new, empty helper list;
		/// it is called only from an add accessor while the lock is held.
		/// </summary>
		private void Init()
		{
			IConnectionPoint pConnectionPoint = null;
			// Interface id of the outgoing event interface that the container is asked for.
			Guid IID_IDocumentEvents_Event = new Guid("{6DB7C4BD-0A7C-11D1-86AA-0000F8751720}");
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref IID_IDocumentEvents_Event, out pConnectionPoint);
			m_ConnectionPoint = pConnectionPoint;

			m_aEventSinkHelpers = new ArrayList();
		}



		public event IDocumentEvents_ActiveViewChangedEventHandler ActiveViewChanged
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				// Each handler gets its own sink, even when another event already has one, so one
				// connection point can carry many advises.
				IDocumentEvents_SinkHelper sinkHelper = new IDocumentEvents_SinkHelper();

				int cookie = 0;
				// Advise connects the sink before its delegate is stored; the cookie it returns is
				// the only key that Unadvise accepts later.
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ActiveViewChangedDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				// A remove before any add, or after the last sink was released, finds a null list
				// and does nothing.
				if (m_aEventSinkHelpers != null)
				{
					int cnt = m_aEventSinkHelpers.Count;

					for (int i = 0; i < cnt; i++)
					{
						IDocumentEvents_SinkHelper sinkHelper = (IDocumentEvents_SinkHelper)m_aEventSinkHelpers[i];
						// Delegate Equals compares target and method, so a new but equal delegate
						// still removes the handler; if the same handler was added twice, the
						// break removes only the first matching sink.
						if (sinkHelper.m_ActiveViewChangedDelegate != null && sinkHelper.m_ActiveViewChangedDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// cnt was read before RemoveAt, so 1 means the list is now empty; the
							// count covers sinks of every event, so the connection point is
							// released only when no event has a handler left, and a later add runs
							// Init again.
							if (cnt == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}
		/// <summary>
		/// This and the remaining events repeat the ActiveViewChanged pattern, differing only in
		/// which helper delegate field is set and matched.
		/// </summary>
		public event IDocumentEvents_MapsChangedEventHandler MapsChanged
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IDocumentEvents_SinkHelper sinkHelper = new IDocumentEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_MapsChangedDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int cnt = m_aEventSinkHelpers.Count;

					for (int i = 0; i < cnt; i++)
					{
						IDocumentEvents_SinkHelper sinkHelper = (IDocumentEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_MapsChangedDelegate != null && sinkHelper.m_MapsChangedDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (cnt == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}
		public event IDocumentEvents_OnContextMenuEventHandler OnContextMenu
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IDocumentEvents_SinkHelper sinkHelper = new IDocumentEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OnContextMenuDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int cnt = m_aEventSinkHelpers.Count;

					for (int i = 0; i < cnt; i++)
					{
						IDocumentEvents_SinkHelper sinkHelper = (IDocumentEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_OnContextMenuDelegate != null && sinkHelper.m_OnContextMenuDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (cnt == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}
		public event IDocumentEvents_NewDocumentEventHandler NewDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IDocumentEvents_SinkHelper sinkHelper = new IDocumentEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_NewDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int cnt = m_aEventSinkHelpers.Count;

					for (int i = 0; i < cnt; i++)
					{
						IDocumentEvents_SinkHelper sinkHelper = (IDocumentEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_NewDocumentDelegate != null && sinkHelper.m_NewDocumentDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (cnt == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}
		public event IDocumentEvents_OpenDocumentEventHandler OpenDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IDocumentEvents_SinkHelper sinkHelper = new IDocumentEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_OpenDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int cnt = m_aEventSinkHelpers.Count;

					for (int i = 0; i < cnt; i++)
					{
						IDocumentEvents_SinkHelper sinkHelper = (IDocumentEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_OpenDocumentDelegate != null && sinkHelper.m_OpenDocumentDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (cnt == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}
		public event IDocumentEvents_BeforeCloseDocumentEventHandler BeforeCloseDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IDocumentEvents_SinkHelper sinkHelper = new IDocumentEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_BeforeCloseDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int cnt = m_aEventSinkHelpers.Count;

					for (int i = 0; i < cnt; i++)
					{
						IDocumentEvents_SinkHelper sinkHelper = (IDocumentEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_BeforeCloseDocumentDelegate != null && sinkHelper.m_BeforeCloseDocumentDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (cnt == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}
		public event IDocumentEvents_CloseDocumentEventHandler CloseDocument
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IDocumentEvents_SinkHelper sinkHelper = new IDocumentEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_CloseDocumentDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int cnt = m_aEventSinkHelpers.Count;

					for (int i = 0; i < cnt; i++)
					{
						IDocumentEvents_SinkHelper sinkHelper = (IDocumentEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_CloseDocumentDelegate != null && sinkHelper.m_CloseDocumentDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (cnt == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							break;
						}
					}
				}
			}
		}
		}
		public IDocumentEvents_EventProvider(object pUnkCP)
		{
			// The cast makes a source that is not a connection-point container fail here, at
			// construction, rather than on the first add; false gives short weak tracking, which
			// ends when the object is finalized.
			m_wkConnectionPointContainer = new WeakReference((IConnectionPointContainer)pUnkCP, false);
		}

		/// <summary>
		/// Unadvises every sink still held and drops it with the connection point; Dispose runs
		/// this. What the source does not accept is dropped, as disposal must not throw.
		/// </summary>
		~IDocumentEvents_EventProvider()
		{
			lock (this)
			{
				try
				{
					// A null connection point means no sinks are advised, so there is nothing to
					// tear down; this also makes a second run harmless.
					if (m_ConnectionPoint != null)
					{
						foreach (IDocumentEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
						{
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						}
						// The fields are cleared before ReleaseComObject, so if the release throws
						// into the empty catch, the provider is still left uninitialised.
						object connectionPoint = m_ConnectionPoint;
						m_ConnectionPoint = null;
						m_aEventSinkHelpers = null;
						Marshal.ReleaseComObject(connectionPoint);
					}
				}
				catch (Exception)
				{
				}
			}
		}

		#region IDisposable Members

		public void Dispose()
		{
			// Finalize is looked up on object and invoked on this, and reflection dispatches the
			// virtual call to this class's destructor, so Dispose runs the same teardown body.
			typeof(object).GetMethod("Finalize", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, null);
			// Stops the garbage collector from running the teardown a second time once Dispose has
			// done it.
			GC.SuppressFinalize(this);
		}

		#endregion
	}
}
