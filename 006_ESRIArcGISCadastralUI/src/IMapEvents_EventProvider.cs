/*
 * Maps .NET subscriptions to FeatureClassChanged and VersionChanged onto a map's COM connection
 * point. The constructor keeps only a weak reference to the connection point container. The first
 * add looks up the connection point; each add then advises a new IMapEvents_SinkHelper carrying
 * the handler and keeps it in one list shared by both events. A remove unadvises the first
 * matching sink, and emptying the list releases the connection point, so the next add starts again
 * with Init. Adds and removes lock on the provider itself.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Advises one IMapEvents_SinkHelper per added handler on the map's connection point, in the same
	/// way as the document events provider.
	/// </summary>
	internal sealed class IMapEvents_EventProvider : IMapEvents_Event, System.IDisposable
	{
		/// <summary>
		/// Weak, so this provider does not keep the map's container alive. Init casts its Target,
		/// so the container must still be alive at the first add.
		/// </summary>
		private WeakReference m_wkConnectionPointContainer;
		/// <summary>
		/// Holds sinks for both events in advise order. It is null before Init and again after the
		/// last remove.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null before the first add and after the last remove. Add tests it to decide whether Init
		/// must run.
		/// </summary>
		IConnectionPoint m_ConnectionPoint;

		private void Init()
		{
			IConnectionPoint pConnectionPoint = null;
			// The IID that the source interface's type declares.
			Guid IID_IMapEvents = typeof(ESRI.ArcGIS.Carto.IMapEvents).GUID;
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref IID_IMapEvents, out pConnectionPoint);
			m_ConnectionPoint = pConnectionPoint;
			// A new list on each Init, so no sink from before a release is carried over.
			m_aEventSinkHelpers = new ArrayList();
		}

		public event IMapEvents_FeatureClassChangedEventHandler FeatureClassChanged
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IMapEvents_SinkHelper sinkHelper = new IMapEvents_SinkHelper();

				int cookie = 0;
				// Advise runs before the sink joins the list. If Advise throws, the list holds
				// nothing that would need unadvising.
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_FeatureClassChangedDelegate = value;
				m_aEventSinkHelpers.Add(sinkHelper);
			}
		}
		remove
		{
			lock (this)
			{
				if (m_aEventSinkHelpers != null)
				{
					// The count is taken before RemoveAt, so cnt == 1 means this remove empties
					// the list. Example: with two handlers added, the first remove sees cnt 2 and
					// keeps the connection point; the second sees cnt 1 and releases it.
					int cnt = m_aEventSinkHelpers.Count;

					for (int i = 0; i < cnt; i++)
					{
						IMapEvents_SinkHelper sinkHelper = (IMapEvents_SinkHelper)m_aEventSinkHelpers[i];
						// Delegate Equals compares target and method. Only the first equal sink is
						// removed, so a handler added twice stays subscribed once. An unknown
						// handler matches nothing and changes nothing.
						if (sinkHelper.m_FeatureClassChangedDelegate != null && sinkHelper.m_FeatureClassChangedDelegate.Equals(value))
						{
							m_aEventSinkHelpers.RemoveAt(i);
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
							if (cnt == 1)
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								m_ConnectionPoint = null;
								m_aEventSinkHelpers = null;
							}
							// Stops at the first match, so the loop never indexes past the list
							// that RemoveAt has just shortened.
							break;
						}
					}
				}
			}
		}
		}
		public event IMapEvents_VersionChangedEventHandler VersionChanged
		{
		add
		{
			lock (this)
			{
				if (m_ConnectionPoint == null)
					Init();

				IMapEvents_SinkHelper sinkHelper = new IMapEvents_SinkHelper();

				int cookie = 0;
				m_ConnectionPoint.Advise(sinkHelper, out cookie);
				sinkHelper.m_dwCookie = cookie;
				sinkHelper.m_VersionChangedDelegate = value;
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
						IMapEvents_SinkHelper sinkHelper = (IMapEvents_SinkHelper)m_aEventSinkHelpers[i];
						if (sinkHelper.m_VersionChangedDelegate != null && sinkHelper.m_VersionChangedDelegate.Equals(value))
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
		/// The cast throws if pUnkCP is not a connection point container, so a wrong object fails
		/// here rather than at the first add.
		/// </summary>
		public IMapEvents_EventProvider(object pUnkCP)
		{
			m_wkConnectionPointContainer = new WeakReference((IConnectionPointContainer)pUnkCP, false);
		}

		/// <summary>
		/// Unadvises every sink still held and drops it with the connection point; Dispose runs
		/// this. What the source does not accept is dropped, as disposal must not throw.
		/// </summary>
		~IMapEvents_EventProvider()
		{
			lock (this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (IMapEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
						{
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						}
						// The fields are cleared before the release, so a throwing
						// ReleaseComObject still leaves the provider ready for a fresh Init.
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
			// Runs the destructor body through reflection, since C# cannot call a destructor
			// directly. SuppressFinalize then stops the garbage collector from running it a second
			// time.
			typeof(IMapEvents_EventProvider).GetMethod("Finalize", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, null);
			GC.SuppressFinalize(this);
		}
	}
}
