using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.TrackingAnalystUI
{
	//
	// This class implements the connection point event provider for the following interface: 
	// ESRI.ArcGIS.TrackingAnalystUI._IAnimationToolEvents
	//
	internal sealed class _IAnimationToolEvents_EventProvider : _IAnimationToolEvents_Event, IDisposable
	{
		//
		// Member variables
		//
		private WeakReference m_wkConnectionPointContainer = null;
		/// <summary>
		/// Holds one sink helper per added handler. It is null until the first add and becomes null
		/// again after the last remove.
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
			System.Guid iid = new Guid(new byte[] {152,17,183,136,239,161,54,78,182,144,96,235,4,188,236,152});

			System.Runtime.InteropServices.ComTypes.IConnectionPointContainer oConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)m_wkConnectionPointContainer.Target;
			oConnectionPointContainer.FindConnectionPoint(ref iid, out oConnectionPoint);
			m_ConnectionPoint = oConnectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}
		//
		// Implements methods that connect event sinks to the connection point.
		//
		public event _IAnimationToolEvents_ProcessFrameEventHandler ProcessFrame
		{
		add
		{
			lock(this)
			{
				// The connection point is looked up on the first subscription, and again after a
				// full release.
				if (m_ConnectionPoint == null) Init();
					
				_IAnimationToolEvents_SinkHelper oSinkHelper = new _IAnimationToolEvents_SinkHelper();
				int cookie = 0;
				// Each handler gets its own sink and cookie. Adding the same delegate twice
				// therefore advises twice and needs two removes.
				m_ConnectionPoint.Advise(oSinkHelper, out cookie);
				oSinkHelper.m_dwCookie = cookie;
				oSinkHelper.m_ProcessFrameDelegate = value;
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
					// count is the size before removal. The break right after RemoveAt stops the
					// loop from indexing past the shortened list.
					for (int i = 0; i < count; i++)
					{
						_IAnimationToolEvents_SinkHelper oSinkHelper = (_IAnimationToolEvents_SinkHelper) m_aEventSinkHelpers[i];
						if (oSinkHelper.m_ProcessFrameDelegate != null && oSinkHelper.m_ProcessFrameDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
							// A count of 1 means the list is now empty. The native link is
							// released and both fields are nulled, so the next add runs Init
							// again.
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
		public _IAnimationToolEvents_EventProvider(Object connectionPointContainer)
		{
			m_wkConnectionPointContainer = new System.WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) connectionPointContainer, false);
		}

		//
		// Unadvises every sink still held and drops it with the connection point; Dispose runs
		// this. What the source does not accept is dropped, as disposal must not throw.
		//
		~_IAnimationToolEvents_EventProvider()
		{
			lock(this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (_IAnimationToolEvents_SinkHelper oSinkHelper in m_aEventSinkHelpers)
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
