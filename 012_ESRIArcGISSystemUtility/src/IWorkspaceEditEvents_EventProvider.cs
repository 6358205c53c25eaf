using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices;
using IConnectionPoint = System.Runtime.InteropServices.ComTypes.IConnectionPoint;
using IConnectionPointContainer = System.Runtime.InteropServices.ComTypes.IConnectionPointContainer;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// Joined to IWorkspaceEditEvents_Event by its ComEventInterface attribute: advises one sink per added
	/// handler on the source's IWorkspaceEditEvents connection point.
	/// </summary>
	internal sealed class IWorkspaceEditEvents_EventProvider : IWorkspaceEditEvents_Event, IDisposable
	{
		private System.WeakReference m_wkConnectionPointContainer;
		private ArrayList m_aEventSinkHelpers;
		private IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint connectionPoint = null;
			// The interface ID that the source interface's type declares.
			System.Guid rIID = typeof(ESRI.ArcGIS.Geodatabase.IWorkspaceEditEvents).GUID;
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref rIID, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new ArrayList();
		}
		// Add the given delegate to the delegate list for the OnStartEditing event
		public event IWorkspaceEditEvents_OnStartEditingEventHandler OnStartEditing
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IWorkspaceEditEvents_SinkHelper eventSinkHelper = new IWorkspaceEditEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnStartEditingDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnStartEditing event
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
					IWorkspaceEditEvents_SinkHelper eventSinkHelper = (IWorkspaceEditEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnStartEditingDelegate != null &&
						eventSinkHelper.m_OnStartEditingDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnStopEditing event
		public event IWorkspaceEditEvents_OnStopEditingEventHandler OnStopEditing
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IWorkspaceEditEvents_SinkHelper eventSinkHelper = new IWorkspaceEditEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnStopEditingDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnStopEditing event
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
					IWorkspaceEditEvents_SinkHelper eventSinkHelper = (IWorkspaceEditEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnStopEditingDelegate != null &&
						eventSinkHelper.m_OnStopEditingDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnStartEditOperation event
		public event IWorkspaceEditEvents_OnStartEditOperationEventHandler OnStartEditOperation
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IWorkspaceEditEvents_SinkHelper eventSinkHelper = new IWorkspaceEditEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnStartEditOperationDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnStartEditOperation event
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
					IWorkspaceEditEvents_SinkHelper eventSinkHelper = (IWorkspaceEditEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnStartEditOperationDelegate != null &&
						eventSinkHelper.m_OnStartEditOperationDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnStopEditOperation event
		public event IWorkspaceEditEvents_OnStopEditOperationEventHandler OnStopEditOperation
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IWorkspaceEditEvents_SinkHelper eventSinkHelper = new IWorkspaceEditEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnStopEditOperationDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnStopEditOperation event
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
					IWorkspaceEditEvents_SinkHelper eventSinkHelper = (IWorkspaceEditEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnStopEditOperationDelegate != null &&
						eventSinkHelper.m_OnStopEditOperationDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnAbortEditOperation event
		public event IWorkspaceEditEvents_OnAbortEditOperationEventHandler OnAbortEditOperation
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IWorkspaceEditEvents_SinkHelper eventSinkHelper = new IWorkspaceEditEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnAbortEditOperationDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnAbortEditOperation event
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
					IWorkspaceEditEvents_SinkHelper eventSinkHelper = (IWorkspaceEditEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnAbortEditOperationDelegate != null &&
						eventSinkHelper.m_OnAbortEditOperationDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnUndoEditOperation event
		public event IWorkspaceEditEvents_OnUndoEditOperationEventHandler OnUndoEditOperation
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IWorkspaceEditEvents_SinkHelper eventSinkHelper = new IWorkspaceEditEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnUndoEditOperationDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnUndoEditOperation event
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
					IWorkspaceEditEvents_SinkHelper eventSinkHelper = (IWorkspaceEditEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnUndoEditOperationDelegate != null &&
						eventSinkHelper.m_OnUndoEditOperationDelegate.Equals(value))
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
		}// Add the given delegate to the delegate list for the OnRedoEditOperation event
		public event IWorkspaceEditEvents_OnRedoEditOperationEventHandler OnRedoEditOperation
		{
		add
		{
			lock(this)
			{
				if (m_ConnectionPoint == null)
				{
					Init();
				}

				IWorkspaceEditEvents_SinkHelper eventSinkHelper = new IWorkspaceEditEvents_SinkHelper();
				int cookie = 0;
				m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
				eventSinkHelper.m_dwCookie = cookie;
				eventSinkHelper.m_OnRedoEditOperationDelegate = value;
				m_aEventSinkHelpers.Add(eventSinkHelper);
			}
		}
		// Remove the given delegate from the delegate list for the OnRedoEditOperation event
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
					IWorkspaceEditEvents_SinkHelper eventSinkHelper = (IWorkspaceEditEvents_SinkHelper)m_aEventSinkHelpers[pos];
					if (eventSinkHelper.m_OnRedoEditOperationDelegate != null &&
						eventSinkHelper.m_OnRedoEditOperationDelegate.Equals(value))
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
		public IWorkspaceEditEvents_EventProvider(Object connectionPointContainer)
		{
			m_wkConnectionPointContainer = new System.WeakReference((IConnectionPointContainer)connectionPointContainer, false);
		}
		// Unadvises every sink still held and drops it with the connection point; Dispose runs this
		// through reflection. What the source does not accept is dropped, as disposal must not throw.
		~IWorkspaceEditEvents_EventProvider()
		{
			lock(this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (IWorkspaceEditEvents_SinkHelper eventSinkHelper in m_aEventSinkHelpers)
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
			typeof(IWorkspaceEditEvents_EventProvider).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}// end of IWorkspaceEditEvents_EventProvider
}
