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
	internal sealed partial class IVectorizationEvents_EventProvider : IVectorizationEvents_Event, IDisposable
	{
		/// <summary>
		/// Weak, so the event source can still be collected while handlers remain. The constructor
		/// is the only place it is set.
		/// </summary>
		private System.WeakReference m_wkConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			// Selects the connection point for the outgoing event interface. FindConnectionPoint
			// is asked for exactly this interface ID.
			System.Guid rIID = new System.Guid(new byte[]{0x05,0x51,0x24,0x84,0x94,0x8c,0x77,0x45,0x88,0x54,0xbd,0x25,0xd4,0xca,0x79,0x2f});
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref rIID, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			// Each new connection point gets a fresh, empty list, so cookies from an earlier
			// connection are never unadvised against it.
			m_aEventSinkHelpers = new ArrayList();
		}
		// Add the given delegate to the delegate list for the OnRasterTargetChanged event
		public event IVectorizationEvents_OnRasterTargetChangedEventHandler OnRasterTargetChanged
		{
		add
		{
			// Locking keeps Init, the connection point and the helper list consistent when
			// handlers for different events are added or removed from several threads.
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				// Each handler gets its own sink helper and its own Advise cookie, so one handler
				// can be removed without affecting the others.
				IVectorizationEvents_SinkHelper eventSinkHelper = new IVectorizationEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnRasterTargetChangedDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnRasterTargetChanged event
		remove
		{
			lock(this)
			{
				if (m_aEventSinkHelpers == null)
				{
					return;
				}
				// The loop stops right after RemoveAt, so it never reads an index that the removal
				// has shifted.
				int count = m_aEventSinkHelpers.Count;
				for (int pos = 0; pos < count; pos ++)
				{
					IVectorizationEvents_SinkHelper eventSinkHelper = (IVectorizationEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnRasterTargetChangedDelegate != null &&
						eventSinkHelper.m_OnRasterTargetChangedDelegate.Equals(value))
					{
						m_aEventSinkHelpers.RemoveAt(pos);
						m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
						// With the last helper gone, the connection point's runtime wrapper is
						// released and both fields are reset. This returns the provider to its
						// never-subscribed state.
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
		}// Add the given delegate to the delegate list for the OnVectorizationBatchPropertiesChanged event
		public event IVectorizationEvents_OnVectorizationBatchPropertiesChangedEventHandler OnVectorizationBatchPropertiesChanged
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IVectorizationEvents_SinkHelper eventSinkHelper = new IVectorizationEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnVectorizationBatchPropertiesChangedDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnVectorizationBatchPropertiesChanged event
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
					IVectorizationEvents_SinkHelper eventSinkHelper = (IVectorizationEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnVectorizationBatchPropertiesChangedDelegate != null &&
						eventSinkHelper.m_OnVectorizationBatchPropertiesChangedDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnForegroundClassIndexChanged event
		public event IVectorizationEvents_OnForegroundClassIndexChangedEventHandler OnForegroundClassIndexChanged
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IVectorizationEvents_SinkHelper eventSinkHelper = new IVectorizationEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnForegroundClassIndexChangedDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnForegroundClassIndexChanged event
		remove
		{
			lock(this)
			{
				if (m_aEventSinkHelpers == null)
				{
					// A remove with no subscriptions, or with a handler that was never added,
					// leaves everything unchanged.
					return;
				}
				int count = m_aEventSinkHelpers.Count;
				for (int pos = 0; pos < count; pos ++)
				{
					IVectorizationEvents_SinkHelper eventSinkHelper = (IVectorizationEvents_SinkHelper)m_aEventSinkHelpers[pos];
					// Matching uses delegate equality, so a separately built delegate with the
					// same target and method removes the earlier subscription.
					if (eventSinkHelper.m_OnForegroundClassIndexChangedDelegate != null &&
						eventSinkHelper.m_OnForegroundClassIndexChangedDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnBackgroundValueChanged event
		public event IVectorizationEvents_OnBackgroundValueChangedEventHandler OnBackgroundValueChanged
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IVectorizationEvents_SinkHelper eventSinkHelper = new IVectorizationEvents_SinkHelper();
				int cookie = 0;
				// The cookie is stored on the helper because Unadvise identifies the subscription
				// only by it.
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnBackgroundValueChangedDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnBackgroundValueChanged event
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
					IVectorizationEvents_SinkHelper eventSinkHelper = (IVectorizationEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnBackgroundValueChangedDelegate != null &&
						eventSinkHelper.m_OnBackgroundValueChangedDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnForegroundValueChanged event
		public event IVectorizationEvents_OnForegroundValueChangedEventHandler OnForegroundValueChanged
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IVectorizationEvents_SinkHelper eventSinkHelper = new IVectorizationEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnForegroundValueChangedDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnForegroundValueChanged event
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
					IVectorizationEvents_SinkHelper eventSinkHelper = (IVectorizationEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnForegroundValueChangedDelegate != null &&
						eventSinkHelper.m_OnForegroundValueChangedDelegate.Equals(value))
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
		public IVectorizationEvents_EventProvider(Object connectionPointContainer)
		{
			// The cast throws InvalidCastException if the argument is not a connection point container.
			// With trackResurrection false, the reference is cleared as soon as the source becomes
			// unreachable.
			m_wkConnectionPointContainer = new System.WeakReference((IConnectionPointContainer)connectionPointContainer, false);
		}
		// Unadvises every sink still held and drops it with the connection point; Dispose runs this
		// through reflection. What the source does not accept is dropped, as disposal must not throw.
		~IVectorizationEvents_EventProvider()
		{
			lock(this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (IVectorizationEvents_SinkHelper eventSinkHelper in m_aEventSinkHelpers)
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
			// C# code cannot call Finalize directly, so it is invoked through reflection.
			// SuppressFinalize then keeps the collector from running it a second time.
			typeof(IVectorizationEvents_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}// end of IVectorizationEvents_EventProvider
}
