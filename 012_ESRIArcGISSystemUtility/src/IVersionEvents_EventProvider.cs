using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using IConnectionPoint = System.Runtime.InteropServices.ComTypes.IConnectionPoint;
using IConnectionPointContainer = System.Runtime.InteropServices.ComTypes.IConnectionPointContainer;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// Joined to IVersionEvents_Event by its ComEventInterface attribute: advises one sink per added
	/// handler on the source's IVersionEvents connection point.
	/// </summary>
	internal sealed class IVersionEvents_EventProvider : IVersionEvents_Event, IDisposable
	{
		private System.WeakReference m_wkConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			// The interface ID that the source interface's type declares.
			System.Guid rIID = typeof(ESRI.ArcGIS.Geodatabase.IVersionEvents).GUID;
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref rIID, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}
		// Add the given delegate to the delegate list for the OnRefreshVersion event
		public event IVersionEvents_OnRefreshVersionEventHandler OnRefreshVersion
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IVersionEvents_SinkHelper eventSinkHelper = new IVersionEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnRefreshVersionDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnRefreshVersion event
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
					IVersionEvents_SinkHelper eventSinkHelper = (IVersionEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnRefreshVersionDelegate != null &&
						eventSinkHelper.m_OnRefreshVersionDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnConflictsDetected event
		public event IVersionEvents_OnConflictsDetectedEventHandler OnConflictsDetected
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IVersionEvents_SinkHelper eventSinkHelper = new IVersionEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnConflictsDetectedDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnConflictsDetected event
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
					IVersionEvents_SinkHelper eventSinkHelper = (IVersionEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnConflictsDetectedDelegate != null &&
						eventSinkHelper.m_OnConflictsDetectedDelegate.Equals(value))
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
		public IVersionEvents_EventProvider(Object connectionPointContainer)
		{
			m_wkConnectionPointContainer = new System.WeakReference((IConnectionPointContainer)connectionPointContainer, false);
		}
		// Unadvises every sink still held and drops it with the connection point; Dispose runs this
		// through reflection. What the source does not accept is dropped, as disposal must not throw.
		~IVersionEvents_EventProvider()
		{
			lock(this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (IVersionEvents_SinkHelper eventSinkHelper in m_aEventSinkHelpers)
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
			typeof(IVersionEvents_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}// end of IVersionEvents_EventProvider
}
