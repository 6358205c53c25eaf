using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.TrackingAnalystUI
{
	//
	// This class implements the connection point event provider for the following interface: 
	// ESRI.ArcGIS.TrackingAnalystUI._IPlugInEvents
	//
	internal sealed class _IPlugInEvents_EventProvider : _IPlugInEvents_Event, IDisposable
	{
		//
		// Member variables
		//
		private WeakReference m_wkConnectionPointContainer = null;
		/// <summary>
		/// Shared by OnDisconnect and OnMessage handlers. The connection point stays open while any
		/// entry remains.
		/// </summary>
		private ArrayList m_aEventSinkHelpers = null;
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint = null;
		//
		// Initializes the connection point and the helper class. 
		//
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint oConnectionPoint = null;

			// Generate the IID for the source interface
			System.Guid iid = new Guid(new byte[] {14,138,1,204,251,36,212,17,179,76,0,16,75,162,171,204});

			System.Runtime.InteropServices.ComTypes.IConnectionPointContainer oConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)m_wkConnectionPointContainer.Target;
			oConnectionPointContainer.FindConnectionPoint(ref iid, out oConnectionPoint);
			m_ConnectionPoint = oConnectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}
		//
		// Implements methods that connect event sinks to the connection point.
		//
		public event _IPlugInEvents_OnDisconnectEventHandler OnDisconnect
		{
		add
		{
			lock(this)
			{
				// Both events share one connection point, so whichever handler is added first
				// triggers Init.
				if (m_ConnectionPoint == null) Init();
					
				_IPlugInEvents_SinkHelper oSinkHelper = new _IPlugInEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(oSinkHelper, out cookie);
				// Unadvise needs this cookie to detach exactly this sink, so it is kept on the
				// helper.
				oSinkHelper.m_dwCookie = cookie;
				oSinkHelper.m_OnDisconnectDelegate = value;
				m_aEventSinkHelpers.Add(oSinkHelper);
			}
		}
		//
		// Implements methods that disconnect event sinks from the connection point.
		//
		remove
		{
			lock(this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IPlugInEvents_SinkHelper oSinkHelper = (_IPlugInEvents_SinkHelper) m_aEventSinkHelpers[i];
						// Helpers registered for OnMessage have no OnDisconnect delegate and are
						// passed over.
						if (oSinkHelper.m_OnDisconnectDelegate != null && oSinkHelper.m_OnDisconnectDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
							// Reached only when this was the last helper for either event.
							if (count == 1)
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
		//
		// Implements methods that connect event sinks to the connection point.
		//
		public event _IPlugInEvents_OnMessageEventHandler OnMessage
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null) Init();
					
				_IPlugInEvents_SinkHelper oSinkHelper = new _IPlugInEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(oSinkHelper, out cookie);
				oSinkHelper.m_dwCookie = cookie;
				oSinkHelper.m_OnMessageDelegate = value;
				m_aEventSinkHelpers.Add(oSinkHelper);
			}
		}
		//
		// Implements methods that disconnect event sinks from the connection point.
		//
		remove
		{
			lock(this)
			{
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						_IPlugInEvents_SinkHelper oSinkHelper = (_IPlugInEvents_SinkHelper) m_aEventSinkHelpers[i];
						// Only the first matching helper is removed. Further copies of the same
						// handler stay advised.
						if (oSinkHelper.m_OnMessageDelegate != null && oSinkHelper.m_OnMessageDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
							if (count == 1)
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

		//
		// For internal use only.
		//
		public _IPlugInEvents_EventProvider(Object connectionPointContainer)
		{
			// Only a weak reference to the container is kept, so this provider does not keep the
			// native object alive. An argument that is not a connection point container fails the
			// cast here.
			m_wkConnectionPointContainer = new System.WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) connectionPointContainer, false);
		}

		//
		// Unadvises every sink still held and drops it with the connection point; Dispose runs
		// this. What the source does not accept is dropped, as disposal must not throw.
		//
		~_IPlugInEvents_EventProvider()
		{
			lock(this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (_IPlugInEvents_SinkHelper oSinkHelper in m_aEventSinkHelpers)
						{
							m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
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

		public void Dispose()
		{
			typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}
}
