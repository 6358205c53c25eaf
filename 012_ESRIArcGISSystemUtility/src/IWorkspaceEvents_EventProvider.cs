using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using IConnectionPoint = System.Runtime.InteropServices.ComTypes.IConnectionPoint;
using IConnectionPointContainer = System.Runtime.InteropServices.ComTypes.IConnectionPointContainer;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// Joined to IWorkspaceEvents_Event by its ComEventInterface attribute: advises one sink per added
	/// handler on the source's IWorkspaceEvents connection point.
	/// </summary>
	internal sealed class IWorkspaceEvents_EventProvider : IWorkspaceEvents_Event, IDisposable
	{
		private System.WeakReference m_wkConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			// The interface ID that the source interface's type declares.
			System.Guid rIID = typeof(ESRI.ArcGIS.Geodatabase.IWorkspaceEvents).GUID;
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref rIID, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}
		// Add the given delegate to the delegate list for the OnCreateDataset event
		public event IWorkspaceEvents_OnCreateDatasetEventHandler OnCreateDataset
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IWorkspaceEvents_SinkHelper eventSinkHelper = new IWorkspaceEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnCreateDatasetDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnCreateDataset event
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
					IWorkspaceEvents_SinkHelper eventSinkHelper = (IWorkspaceEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnCreateDatasetDelegate != null &&
						eventSinkHelper.m_OnCreateDatasetDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnDeleteDataset event
		public event IWorkspaceEvents_OnDeleteDatasetEventHandler OnDeleteDataset
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IWorkspaceEvents_SinkHelper eventSinkHelper = new IWorkspaceEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnDeleteDatasetDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnDeleteDataset event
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
					IWorkspaceEvents_SinkHelper eventSinkHelper = (IWorkspaceEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnDeleteDatasetDelegate != null &&
						eventSinkHelper.m_OnDeleteDatasetDelegate.Equals(value))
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
		public IWorkspaceEvents_EventProvider(Object connectionPointContainer)
		{
			m_wkConnectionPointContainer = new System.WeakReference((IConnectionPointContainer)connectionPointContainer, false);
		}
		// Unadvises every sink still held and drops it with the connection point; Dispose runs this
		// through reflection. What the source does not accept is dropped, as disposal must not throw.
		~IWorkspaceEvents_EventProvider()
		{
			lock(this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (IWorkspaceEvents_SinkHelper eventSinkHelper in m_aEventSinkHelpers)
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
			typeof(IWorkspaceEvents_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}// end of IWorkspaceEvents_EventProvider
}
