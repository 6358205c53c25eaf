/*
 * Connects managed handlers for six active-view events to the COM connection point of one source
 * object. The first add finds the IActiveViewEvents connection point through the weakly held
 * container; every add then advises a new IActiveViewEvents_SinkHelper, storing its cookie and the
 * handler, and every remove unadvises the first helper holding an equal handler. All six events
 * share m_ConnectionPoint and m_aEventSinkHelpers under lock(this); when the last helper goes, the
 * connection point is released and both fields reset, so the next add connects again. Dispose runs
 * the finalizer body to unadvise whatever is left.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Advises one IActiveViewEvents_SinkHelper per added handler on the active view's connection point, in the same
	/// way as the document events provider.
	/// </summary>
	internal sealed class IActiveViewEvents_EventProvider : IActiveViewEvents_Event, System.IDisposable
	{
		/// <summary>
		/// Weak, so the provider does not keep the source object alive; Init reads its Target.
		/// </summary>
		private WeakReference m_wkConnectionPointContainer;
		/// <summary>
		/// One helper per added handler, for all six events together; null before the first add and
		/// after the last remove.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means not connected, which each add checks before advising.
		/// </summary>
		IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint pConnectionPoint = null;
			// The IID that the source interface's type declares.
			Guid IID_IActiveViewEvents = typeof(ESRI.ArcGIS.Carto.IActiveViewEvents).GUID;
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref IID_IActiveViewEvents, out pConnectionPoint);
			// A fresh list goes with each new connection point.
			m_ConnectionPoint = pConnectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}

		public event IActiveViewEvents_AfterDrawEventHandler AfterDraw
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IActiveViewEvents_SinkHelper sinkHelper = new IActiveViewEvents_SinkHelper();

				int cookie = 0;
				// Advise hands back the cookie that Unadvise needs, so it is kept on the helper.
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_AfterDrawDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					// cnt is taken before RemoveAt, so cnt == 1 means the removed helper was the
					// last one.
					int cnt = m_aEventSinkHelpers.Count;

					for (int i = 0; i < cnt; i++)
					{
						IActiveViewEvents_SinkHelper sinkHelper = (IActiveViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						// The null test skips helpers whose AfterDraw field is unset; a handler
						// that matches no helper leaves everything as it was.
						if (sinkHelper.m_AfterDrawDelegate != null && sinkHelper.m_AfterDrawDelegate.Equals(value))
						{
							// Only the first match goes: a handler added twice has two helpers and
							// needs two removes.
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							// Example: two AfterDraw handlers and one SelectionChanged handler
							// make three helpers; removing the SelectionChanged one runs with cnt
							// 3 and keeps the connection, and the last AfterDraw removal, at cnt
							// 1, releases it.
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
		/// Same as AfterDraw, with the handler stored in and matched on m_ContentsChangedDelegate.
		/// </summary>
		public event IActiveViewEvents_ContentsChangedEventHandler ContentsChanged
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IActiveViewEvents_SinkHelper sinkHelper = new IActiveViewEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ContentsChangedDelegate = value;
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
						IActiveViewEvents_SinkHelper sinkHelper = (IActiveViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_ContentsChangedDelegate != null && sinkHelper.m_ContentsChangedDelegate.Equals(value))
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
		/// <summary>
		/// Same as AfterDraw, with the handler stored in and matched on m_ContentsClearedDelegate.
		/// </summary>
		public event IActiveViewEvents_ContentsClearedEventHandler ContentsCleared
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IActiveViewEvents_SinkHelper sinkHelper = new IActiveViewEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_ContentsClearedDelegate = value;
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
						IActiveViewEvents_SinkHelper sinkHelper = (IActiveViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_ContentsClearedDelegate != null && sinkHelper.m_ContentsClearedDelegate.Equals(value))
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
		/// <summary>
		/// Same as AfterDraw, with the handler stored in and matched on m_FocusMapChangedDelegate.
		/// </summary>
		public event IActiveViewEvents_FocusMapChangedEventHandler FocusMapChanged
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IActiveViewEvents_SinkHelper sinkHelper = new IActiveViewEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_FocusMapChangedDelegate = value;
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
						IActiveViewEvents_SinkHelper sinkHelper = (IActiveViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_FocusMapChangedDelegate != null && sinkHelper.m_FocusMapChangedDelegate.Equals(value))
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
		/// <summary>
		/// Same as AfterDraw, with the handler stored in and matched on m_SelectionChangedDelegate.
		/// </summary>
		public event IActiveViewEvents_SelectionChangedEventHandler SelectionChanged
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IActiveViewEvents_SinkHelper sinkHelper = new IActiveViewEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_SelectionChangedDelegate = value;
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
						IActiveViewEvents_SinkHelper sinkHelper = (IActiveViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_SelectionChangedDelegate != null && sinkHelper.m_SelectionChangedDelegate.Equals(value))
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
		/// <summary>
		/// Same as AfterDraw, with the handler stored in and matched on
		/// m_SpatialReferenceChangedDelegate.
		/// </summary>
		public event IActiveViewEvents_SpatialReferenceChangedEventHandler SpatialReferenceChanged
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IActiveViewEvents_SinkHelper sinkHelper = new IActiveViewEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_SpatialReferenceChangedDelegate = value;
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
						IActiveViewEvents_SinkHelper sinkHelper = (IActiveViewEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_SpatialReferenceChangedDelegate != null && sinkHelper.m_SpatialReferenceChangedDelegate.Equals(value))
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
		/// <summary>
		/// Only the container is recorded; no connection is made until the first handler is added.
		/// </summary>
		public IActiveViewEvents_EventProvider(object pUnkCP)
		{
			m_wkConnectionPointContainer = new WeakReference((IConnectionPointContainer)pUnkCP, false);
		}

		/// <summary>
		/// Unadvises every sink still held and drops it with the connection point; Dispose runs
		/// this. What the source does not accept is dropped, as disposal must not throw.
		/// </summary>
		~IActiveViewEvents_EventProvider()
		{
			lock (this)
			{
				try
				{
					// Null means nothing is advised, which also makes a second Dispose do nothing.
					if (m_ConnectionPoint != null)
					{
						foreach (IActiveViewEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
						{
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						}
						// The fields are reset before the release, through a local copy.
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

		public void Dispose()
		{
			// C# cannot call Finalize directly, so it is invoked through reflection to run the
			// finalizer body now.
			typeof(IActiveViewEvents_EventProvider).GetMethod("Finalize", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, null);
			// The body has already run, so the runtime need not run it again.
			GC.SuppressFinalize(this);
		}
	}
}
