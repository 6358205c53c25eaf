using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.TrackingAnalystUI
{
	//
	// This class implements the connection point event provider for the following interface: 
	// ESRI.ArcGIS.TrackingAnalystUI.IPropertyNotifySink
	//
	internal sealed class IPropertyNotifySink_EventProvider : IPropertyNotifySink_Event, IDisposable
	{
		//
		// Member variables
		//
		private WeakReference m_wkConnectionPointContainer = null;
		/// <summary>
		/// Holds sinks for both OnChanged and OnRequestEdit. Each helper carries only the delegate
		/// it was added for.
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
			System.Guid iid = new Guid(new byte[] {2,188,251,155,241,239,26,16,132,237,0,170,0,52,29,7});

			System.Runtime.InteropServices.ComTypes.IConnectionPointContainer oConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)m_wkConnectionPointContainer.Target;
			oConnectionPointContainer.FindConnectionPoint(ref iid, out oConnectionPoint);
			m_ConnectionPoint = oConnectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}
		//
		// Implements methods that connect event sinks to the connection point.
		//
		public event IPropertyNotifySink_OnChangedEventHandler OnChanged
		{
		add
		{
			// Locking serializes adds and removes, so Init runs once and the list and the advised
			// sinks stay in step.
			lock(this)
			{
				if (m_ConnectionPoint == null) Init();
					
				IPropertyNotifySink_SinkHelper oSinkHelper = new IPropertyNotifySink_SinkHelper();
				int cookie = 0;
				// Advise runs before the helper is listed. If it throws, nothing is added to the
				// list.
				m_ConnectionPoint.Advise(oSinkHelper, out cookie);
				oSinkHelper.m_dwCookie = cookie;
				oSinkHelper.m_OnChangedDelegate = value;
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
				// If no handler was ever added, or all have been removed, this does nothing.
				if (m_aEventSinkHelpers != null)
				{
					int count = m_aEventSinkHelpers.Count;
					for (int i = 0; i < count; i++)
					{
						IPropertyNotifySink_SinkHelper oSinkHelper = (IPropertyNotifySink_SinkHelper) m_aEventSinkHelpers[i];
						// The null check skips helpers added for OnRequestEdit, since their
						// OnChanged delegate is unset. Delegate equality compares target and
						// method, so an equal handler built elsewhere also matches.
						if (oSinkHelper.m_OnChangedDelegate != null && oSinkHelper.m_OnChangedDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(oSinkHelper.m_dwCookie);
							// The count covers both events. The connection point is released only
							// when no handler of either kind remains.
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
		public event IPropertyNotifySink_OnRequestEditEventHandler OnRequestEdit
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null) Init();
					
				IPropertyNotifySink_SinkHelper oSinkHelper = new IPropertyNotifySink_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(oSinkHelper, out cookie);
				oSinkHelper.m_dwCookie = cookie;
				oSinkHelper.m_OnRequestEditDelegate = value;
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
						IPropertyNotifySink_SinkHelper oSinkHelper = (IPropertyNotifySink_SinkHelper) m_aEventSinkHelpers[i];
						// Only helpers added through add_OnRequestEdit can match here.
						if (oSinkHelper.m_OnRequestEditDelegate != null && oSinkHelper.m_OnRequestEditDelegate.Equals(value))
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
		public IPropertyNotifySink_EventProvider(Object connectionPointContainer)
		{
			m_wkConnectionPointContainer = new System.WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) connectionPointContainer, false);
		}

		//
		// Unadvises every sink still held and drops it with the connection point; Dispose runs
		// this. What the source does not accept is dropped, as disposal must not throw.
		//
		~IPropertyNotifySink_EventProvider()
		{
			lock(this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (IPropertyNotifySink_SinkHelper oSinkHelper in m_aEventSinkHelpers)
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
