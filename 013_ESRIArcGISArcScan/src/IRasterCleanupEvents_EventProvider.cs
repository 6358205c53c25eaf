/*
 * Bridges the COM connection-point events of a raster cleanup source to three .NET events. Each
 * subscription creates its own sink helper, advises it on the source's connection point and stores
 * it, with its cookie, in one list shared by all three events. Unsubscribing finds the helper that
 * holds the matching delegate and unadvises it. The connection point is looked up on the first add
 * and released when the list's last helper is removed, whichever event it belongs to, so a later
 * add looks it up again. Every change to this shared state happens under a lock on the provider
 * itself.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using IConnectionPoint = System.Runtime.InteropServices.ComTypes.IConnectionPoint;
using IConnectionPointContainer = System.Runtime.InteropServices.ComTypes.IConnectionPointContainer;
using stdole;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.SystemUI;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.ArcScan
{
	internal sealed partial class IRasterCleanupEvents_EventProvider : IRasterCleanupEvents_Event, IDisposable
	{
		/// <summary>
		/// Held weakly so the provider does not keep the event source alive. Init needs the source
		/// to still be reachable when it runs.
		/// </summary>
		private System.WeakReference m_wkConnectionPointContainer;
		/// <summary>
		/// Holds one entry per advised subscription across all three events. It is null before the
		/// first add and after the last remove.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			// This interface ID selects which outgoing interface's connection point the container
			// returns.
			System.Guid rIID = new System.Guid(new byte[]{0xf6,0x40,0x29,0x21,0xf7,0x52,0xb7,0x40,0x9e,0x8d,0xe1,0xb5,0x23,0x78,0x9b,0x19});
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref rIID, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}
		// Add the given delegate to the delegate list for the OnStartRasterCleanup event
		public event IRasterCleanupEvents_OnStartRasterCleanupEventHandler OnStartRasterCleanup
		{
		add
		{
			lock(this)
			{
				// A null connection point means there is no live subscription, so the lookup and
				// the list are created fresh here.
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IRasterCleanupEvents_SinkHelper eventSinkHelper = new IRasterCleanupEvents_SinkHelper();
				int cookie = 0;
				// Each delegate gets a separate advise and its own cookie. Adding the same
				// delegate twice creates two helpers, and each remove takes away only one of them.
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnStartRasterCleanupDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnStartRasterCleanup event
		remove
		{
			lock(this)
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				// The count is read before RemoveAt, and the loop breaks right after the removal,
				// so the stale bound is never used again. Only the first matching helper is
				// removed. If no helper matches, nothing changes.
				int count = m_aEventSinkHelpers.Count;
				for (int pos = 0; pos < count; pos ++)
				{
					IRasterCleanupEvents_SinkHelper eventSinkHelper = (IRasterCleanupEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnStartRasterCleanupDelegate != null &&
						eventSinkHelper.m_OnStartRasterCleanupDelegate.Equals(value))
					{
						m_aEventSinkHelpers.RemoveAt(pos);
						m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
						// The count still includes the helper just removed, so a count of 1 means
						// the list is now empty. For example, with helpers for two different
						// events the count is 2 and the connection point stays.
						if (count <= 1)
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
		}// Add the given delegate to the delegate list for the OnStopRasterCleanup event
		public event IRasterCleanupEvents_OnStopRasterCleanupEventHandler OnStopRasterCleanup
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IRasterCleanupEvents_SinkHelper eventSinkHelper = new IRasterCleanupEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnStopRasterCleanupDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnStopRasterCleanup event
		remove
		{
			lock(this)
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				int count = m_aEventSinkHelpers.Count;
				for (int pos = 0; pos < count; pos ++)
				{
					IRasterCleanupEvents_SinkHelper eventSinkHelper = (IRasterCleanupEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnStopRasterCleanupDelegate != null &&
						eventSinkHelper.m_OnStopRasterCleanupDelegate.Equals(value))
					{
						m_aEventSinkHelpers.RemoveAt(pos);
						m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
						if (count <= 1)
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
		}// Add the given delegate to the delegate list for the OnRasterChanged event
		public event IRasterCleanupEvents_OnRasterChangedEventHandler OnRasterChanged
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IRasterCleanupEvents_SinkHelper eventSinkHelper = new IRasterCleanupEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnRasterChangedDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnRasterChanged event
		remove
		{
			lock(this)
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				int count = m_aEventSinkHelpers.Count;
				for (int pos = 0; pos < count; pos ++)
				{
					IRasterCleanupEvents_SinkHelper eventSinkHelper = (IRasterCleanupEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnRasterChangedDelegate != null &&
						eventSinkHelper.m_OnRasterChangedDelegate.Equals(value))
					{
						m_aEventSinkHelpers.RemoveAt(pos);
						m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
						if (count <= 1)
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
		/// <summary>
		/// The cast fails if the argument is not a connection point container. No lookup happens
		/// here. It is deferred until the first subscription.
		/// </summary>
		public IRasterCleanupEvents_EventProvider(Object connectionPointContainer)
		{
			m_wkConnectionPointContainer = new System.WeakReference((IConnectionPointContainer)connectionPointContainer, false);
		}
		// Unadvises every sink still held and drops it with the connection point; Dispose runs this
		// through reflection. What the source does not accept is dropped, as disposal must not throw.
		~IRasterCleanupEvents_EventProvider()
		{
			lock(this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (IRasterCleanupEvents_SinkHelper eventSinkHelper in m_aEventSinkHelpers)
						{
							m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
						}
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
		//implement IDisposable::Dispose() to enable IDispose support from late bound clients
		public void Dispose()
		{
			// This runs the finalizer body directly, so every remaining sink is unadvised now. A
			// second run finds the connection point null and does nothing.
			typeof(IRasterCleanupEvents_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			// This stops the garbage collector from running the same cleanup again later.
			GC.SuppressFinalize(this);
		}
	}// end of IRasterCleanupEvents_EventProvider
}
