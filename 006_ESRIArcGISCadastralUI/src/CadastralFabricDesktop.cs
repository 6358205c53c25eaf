/*
 * Exposes callbacks from COM connection points on a cadastral packet source and a build source as
 * ordinary .NET events. Each _Event interface is tied by ComEventInterface to its provider class.
 * The provider finds the source's connection point when the first handler is added. For every
 * handler it creates a sink helper that implements the outgoing interface, advises that sink and
 * keeps the returned cookie. Removing a handler unadvises its sink and removing the last one
 * releases the connection point; Dispose or the finalizer unadvises whatever remains.
 */
namespace ESRI.ArcGIS.CadastralUI
{

	using System;
	using System.Runtime.InteropServices;
	using System.Runtime.InteropServices.ComTypes;
	using ESRI.ArcGIS.Geodatabase;
	using ESRI.ArcGIS.Geometry;
	using ESRI.ArcGIS.GeoSurvey;

	/// <summary>
	/// The class body is empty; the attributes give it no generated class interface and list its
	/// two event source interfaces in one string, separated by null characters as
	/// ComSourceInterfaces expects.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None), Guid("1E60CCA7-799F-485e-8DFF-E0AB2E5C5FF3"), ComSourceInterfaces("ESRI.ArcGIS.CadastralUI.ICadastralPacketEvents\0ESRI.ArcGIS.CadastralUI.IBuildEvents\0")]
	public class CadastralFabricDesktop
	{
	}
	/// <summary>
	/// This is the outgoing interface the source calls on each advised sink. It is IUnknown-based,
	/// so calls arrive in member order, and DispIds number the callbacks 1 to 5.
	/// </summary>
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("6EDB32CC-7058-4448-97EA-F6D909F30A28")]
	public interface ICadastralPacketEvents
	{
		[DispId(1)]
		void PacketOpened(IWorkspace Workspace, ISpatialReference SpatialReference);
		[DispId(2)]
		void BeforePacketClose(IPacketExtension PacketExtension);
		[DispId(3)]
		void AfterPacketClose(IPacketExtension PacketExtension);
		[DispId(4)]
		void ParcelSelectionChanged(esriEventItemType ParcelType, int ParcelId);
		[DispId(5)]
		void PlanSelectionChanged(esriEventItemType PlanType, int PlanId);
	}

	/// <summary>
	/// This is the subscribable view of the same callbacks; ComEventInterface sends subscriptions
	/// made through it to ICadastralPacketEvents_EventProvider.
	/// </summary>
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("0F44F8AA-1822-44b1-A684-EE2B6CA942ED")]
	[ComEventInterface(typeof(ICadastralPacketEvents), typeof(ICadastralPacketEvents_EventProvider))]
	public interface ICadastralPacketEvents_Event
	{
		event ICadastralPacketEvents_PacketOpenedEventHandler PacketOpened;
		event ICadastralPacketEvents_BeforePacketCloseEventHandler BeforePacketClose;
		event ICadastralPacketEvents_AfterPacketCloseEventHandler AfterPacketClose;
		event ICadastralPacketEvents_ParcelSelectionChangedEventHandler ParcelSelectionChanged;
		event ICadastralPacketEvents_PlanSelectionChangedEventHandler PlanSelectionChanged;
	}


	/// <summary>
	/// Each delegate mirrors one callback signature, so a sink passes the source's arguments
	/// through unchanged.
	/// </summary>
	[Guid("F3F1C347-3027-4F11-97DF-7E425F85B23A")]
	public delegate void ICadastralPacketEvents_PacketOpenedEventHandler(IWorkspace Workspace, ISpatialReference SpatialReference);
	[Guid("D6EBADAA-8268-403D-8EAD-4C68A8096761")]
	public delegate void ICadastralPacketEvents_BeforePacketCloseEventHandler(IPacketExtension PacketExtension);
	[Guid("60B4C1B0-57C8-42F8-9583-89B471C0A340")]
	public delegate void ICadastralPacketEvents_AfterPacketCloseEventHandler(IPacketExtension PacketExtension);
	[Guid("BC52B7F1-404F-4304-BC15-951534DD1C3F")]
	public delegate void ICadastralPacketEvents_ParcelSelectionChangedEventHandler(esriEventItemType ParcelType, int ParcelId);
	[Guid("DD51E3A0-4F12-428a-A8D4-B43553E3ED90")]
	public delegate void ICadastralPacketEvents_PlanSelectionChangedEventHandler(esriEventItemType PlanType, int PlanId);
	/// <summary>
	/// One sink exists per added handler. The add accessor that creates it sets exactly one
	/// delegate field, so a callback reaching this sink runs at most one handler and the unset
	/// fields fail their null checks.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	internal sealed class ICadastralPacketEvents_SinkHelper : ICadastralPacketEvents
	{
		public ICadastralPacketEvents_PacketOpenedEventHandler m_PacketOpenedDelegate = null;
		public ICadastralPacketEvents_BeforePacketCloseEventHandler m_BeforePacketCloseDelegate = null;
		public ICadastralPacketEvents_AfterPacketCloseEventHandler m_AfterPacketCloseDelegate = null;
		public ICadastralPacketEvents_ParcelSelectionChangedEventHandler m_ParcelSelectionChangedDelegate = null;
		public ICadastralPacketEvents_PlanSelectionChangedEventHandler m_PlanSelectionChangedDelegate = null;
		/// <summary>
		/// This holds the cookie from Advise; remove and the finalizer pass it to Unadvise to
		/// detach this exact sink.
		/// </summary>
		public int m_dwCookie = 0;

		public void PacketOpened(IWorkspace Workspace, ISpatialReference SpatialReference)
		{
			// The null check lets one sink class serve all five events: a sink added for a
			// different event ignores this callback.
			if (m_PacketOpenedDelegate != null)
				m_PacketOpenedDelegate(Workspace, SpatialReference);
		}

		public void BeforePacketClose(IPacketExtension PacketExtension)
		{
			if (m_BeforePacketCloseDelegate != null)
				m_BeforePacketCloseDelegate(PacketExtension);
		}

		public void AfterPacketClose(IPacketExtension PacketExtension)
		{
			if (m_AfterPacketCloseDelegate != null)
				m_AfterPacketCloseDelegate(PacketExtension);
		}

		public void ParcelSelectionChanged(esriEventItemType ParcelType, int ParcelId)
		{
			if (m_ParcelSelectionChangedDelegate != null)
				m_ParcelSelectionChangedDelegate(ParcelType, ParcelId);
		}

		public void PlanSelectionChanged(esriEventItemType PlanType, int PlanId)
		{
			if (m_PlanSelectionChangedDelegate != null)
				m_PlanSelectionChangedDelegate(PlanType, PlanId);
		}
	}

	[ClassInterface(ClassInterfaceType.None)]
	internal sealed partial class ICadastralPacketEvents_EventProvider : ICadastralPacketEvents_Event, IDisposable
	{
		/// <summary>
		/// The container is held weakly so the provider does not keep the source alive; only Init
		/// reads Target and casts it.
		/// </summary>
		private System.WeakReference m_wkConnectionPointContainer;

		/// <summary>
		/// This lists the sinks that are advised and not yet removed. It is null before the first
		/// add, after the last remove and after finalization.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;

		/// <summary>
		/// A null value here means no connection point is held, and add tests it to decide whether
		/// Init must run first.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Asks the container for the connection point matching the GUID built from the 16-byte
		/// array, then starts an empty sink list. Add calls it only while m_ConnectionPoint is
		/// null, so a released connection point is looked up again on the next add.
		/// </summary>
		private void Init()
		{
			IConnectionPoint pICP = null;

			Guid gEvent = new Guid(new byte[] {0xCC, 0x32, 0xDB, 0x6E, 0x58, 0x70, 0x48, 0x44, 0x97, 0xEA, 0xF6, 0xD9, 0x09, 0xF3, 0x0A, 0x28});
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref gEvent, out pICP);
			m_ConnectionPoint = pICP;

			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Adds the PacketOpened event handler to, or removes it from, the collection of Delegates
		/// </summary>
		public event ICadastralPacketEvents_PacketOpenedEventHandler PacketOpened
		{
			// Under the lock, each handler gets its own new sink and its own Advise. Adding the
			// same delegate twice therefore makes two sinks, and that handler runs twice per
			// callback.
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null) Init();
					ICadastralPacketEvents_SinkHelper SinkHelper = new ICadastralPacketEvents_SinkHelper();
					int dwCookie = 0;
					// If Advise throws, the sink is never stored and the list keeps its old
					// contents; the cookie is saved before Add so remove can always unadvise a
					// listed sink.
					m_ConnectionPoint.Advise(SinkHelper, out dwCookie);
					SinkHelper.m_dwCookie = dwCookie;
					SinkHelper.m_PacketOpenedDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			// Scans the sinks in list order and detaches only the first whose PacketOpened
			// delegate Equals value; a handler that was never added does nothing. For example,
			// with three sinks, removing one leaves two and keeps the connection point. Only when
			// the list held one sink (nCount 1) are the connection point released and both fields
			// nulled.
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers != null)
					{
						int nCount = m_aEventSinkHelpers.Count;
						for (int i = 0; i < nCount; i++)
						{
							ICadastralPacketEvents_SinkHelper SinkHelper = (ICadastralPacketEvents_SinkHelper)m_aEventSinkHelpers[i];
							if(SinkHelper.m_PacketOpenedDelegate != null && SinkHelper.m_PacketOpenedDelegate.Equals(value))
							{
								// Removing the entry before Unadvise causes no trouble because the
								// loop breaks right after, so the shifted indexes are never read.
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

								// nCount is the count taken before RemoveAt, so a value of 1 means
								// the list is now empty.
								if (nCount == 1)
								{
									System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// Adds the BeforePacketClose event handler to, or removes it from, the collection of Delegates
		/// </summary>
		public event ICadastralPacketEvents_BeforePacketCloseEventHandler BeforePacketClose
		{
			// Follows the same pattern as PacketOpened, with the sink's BeforePacketClose field
			// holding the handler.
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null) Init();
					ICadastralPacketEvents_SinkHelper SinkHelper = new ICadastralPacketEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out dwCookie);
					SinkHelper.m_dwCookie = dwCookie;
					SinkHelper.m_BeforePacketCloseDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			// Matches on the BeforePacketClose field only, so a sink advised for another event is
			// never removed here, even if it holds an equal delegate.
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers != null)
					{
						int nCount = m_aEventSinkHelpers.Count;
						for (int i = 0; i < nCount; i++)
						{
							ICadastralPacketEvents_SinkHelper SinkHelper = (ICadastralPacketEvents_SinkHelper)m_aEventSinkHelpers[i];
							if(SinkHelper.m_BeforePacketCloseDelegate != null && SinkHelper.m_BeforePacketCloseDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

								if (nCount == 1)
								{
									System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// Adds the AfterPacketClose event handler to, or removes it from, the collection of Delegates
		/// </summary>
		public event ICadastralPacketEvents_AfterPacketCloseEventHandler AfterPacketClose
		{
			// Follows the same add pattern, storing the handler in the AfterPacketClose field of a
			// fresh sink.
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null) Init();
					ICadastralPacketEvents_SinkHelper SinkHelper = new ICadastralPacketEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out dwCookie);
					SinkHelper.m_dwCookie = dwCookie;
					SinkHelper.m_AfterPacketCloseDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			// Detaches the first sink whose AfterPacketClose delegate equals value; emptying the
			// list releases the connection point.
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers != null)
					{
						int nCount = m_aEventSinkHelpers.Count;
						for (int i = 0; i < nCount; i++)
						{
							ICadastralPacketEvents_SinkHelper SinkHelper = (ICadastralPacketEvents_SinkHelper)m_aEventSinkHelpers[i];
							if(SinkHelper.m_AfterPacketCloseDelegate != null && SinkHelper.m_AfterPacketCloseDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

								if (nCount == 1)
								{
									System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// Adds the ParcelSelectionChanged event handler to, or removes it from, the collection of Delegates
		/// </summary>
		public event ICadastralPacketEvents_ParcelSelectionChangedEventHandler ParcelSelectionChanged
		{
			// Follows the same add pattern; ParcelType and ParcelId reach the handler exactly as
			// the source passes them.
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null) Init();
					ICadastralPacketEvents_SinkHelper SinkHelper = new ICadastralPacketEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out dwCookie);
					SinkHelper.m_dwCookie = dwCookie;
					SinkHelper.m_ParcelSelectionChangedDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			// Detaches the first sink whose ParcelSelectionChanged delegate equals value; emptying
			// the list releases the connection point.
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers != null)
					{
						int nCount = m_aEventSinkHelpers.Count;
						for (int i = 0; i < nCount; i++)
						{
							ICadastralPacketEvents_SinkHelper SinkHelper = (ICadastralPacketEvents_SinkHelper)m_aEventSinkHelpers[i];
							if(SinkHelper.m_ParcelSelectionChangedDelegate != null && SinkHelper.m_ParcelSelectionChangedDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

								if (nCount == 1)
								{
									System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// Adds the PlanSelectionChanged event handler to, or removes it from, the collection of Delegates
		/// </summary>
		public event ICadastralPacketEvents_PlanSelectionChangedEventHandler PlanSelectionChanged
		{
			// Follows the same add pattern, using the sink's PlanSelectionChanged field.
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null) Init();
					ICadastralPacketEvents_SinkHelper SinkHelper = new ICadastralPacketEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out dwCookie);
					SinkHelper.m_dwCookie = dwCookie;
					SinkHelper.m_PlanSelectionChangedDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			// Detaches the first matching PlanSelectionChanged sink; the removal that empties the
			// list also releases the connection point.
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers != null)
					{
						int nCount = m_aEventSinkHelpers.Count;
						for (int i = 0; i < nCount; i++)
						{
							ICadastralPacketEvents_SinkHelper SinkHelper = (ICadastralPacketEvents_SinkHelper)m_aEventSinkHelpers[i];
							if(SinkHelper.m_PlanSelectionChangedDelegate != null && SinkHelper.m_PlanSelectionChangedDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

								if (nCount == 1)
								{
									System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// The cast checks at construction that the argument is an IConnectionPointContainer and
		/// throws InvalidCastException otherwise. The false argument makes it a short weak
		/// reference that does not track resurrection.
		/// </summary>
		public ICadastralPacketEvents_EventProvider(object pointContainer)
		{
			m_wkConnectionPointContainer = new System.WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pointContainer, false);
		}

		/// <summary>
		/// Unadvises every sink still held and drops it with the connection point; Dispose runs
		/// this. What the source does not accept is dropped, as disposal must not throw.
		/// </summary>
		~ICadastralPacketEvents_EventProvider()
		{
			// The lock keeps an explicit Dispose from running alongside an add or remove on
			// another thread.
			lock (this)
			{
				try
				{
					// The block is skipped when no handler was ever added or the last one was
					// already removed.
					if (m_ConnectionPoint != null)
					{
						foreach (ICadastralPacketEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
						{
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
						}
						// The fields are cleared before ReleaseComObject, so a later run through
						// Dispose or the garbage collector finds m_ConnectionPoint null and skips
						// the block.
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

		/// <summary>
		/// Runs the finalizer body through reflection, because C# code cannot call a finalizer
		/// directly. It then suppresses finalization so the garbage collector does not run that
		/// body a second time.
		/// </summary>
		public void Dispose()
		{
			typeof(ICadastralPacketEvents_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
			System.GC.SuppressFinalize(this);
		}
	}

	/// <summary>
	/// This delegate matches the single build callback, so the sink passes pMethod and
	/// pMethodAttributes through unchanged.
	/// </summary>
	[Guid("B015F90D-3AB6-4D5F-A7D8-953B9DF35032")]
	public delegate void IBuildEvents_OnCurrentMethodChangedEventHandler(int pMethod, ICADMethod pMethodAttributes);

	/// <summary>
	/// This outgoing build interface has a single callback; the source calls it on each sink
	/// advised through IBuildEvents_EventProvider.
	/// </summary>
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("F514A069-BD4F-4456-9FA0-A838F41F669B")]
	public interface IBuildEvents
	{
		[DispId(1)]
		void OnCurrentMethodChanged(int pMethod, ICADMethod pMethodAttributes);
	}

	/// <summary>
	/// ComEventInterface sends OnCurrentMethodChanged subscriptions made through this interface to
	/// IBuildEvents_EventProvider.
	/// </summary>
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("6919C0B9-40D4-45BD-AFCC-C038DA3799B8")]
	[ComEventInterface(typeof(IBuildEvents), typeof(IBuildEvents_EventProvider))]
	public interface IBuildEvents_Event
	{
		event IBuildEvents_OnCurrentMethodChangedEventHandler OnCurrentMethodChanged;
	}

	/// <summary>
	/// There is one sink per added handler; its single delegate field is set by the add accessor
	/// and called on each callback.
	/// </summary>
	[ClassInterface(ClassInterfaceType.None)]
	internal sealed class IBuildEvents_SinkHelper : IBuildEvents
	{
		public IBuildEvents_OnCurrentMethodChangedEventHandler m_OnCurrentMethodChangedDelegate = null;
		/// <summary>
		/// This holds the cookie from Advise, which remove and the finalizer pass to Unadvise.
		/// </summary>
		public int m_dwCookie = 0;

		public void OnCurrentMethodChanged(int pMethod, ICADMethod pMethodAttributes)
		{
			if (m_OnCurrentMethodChangedDelegate != null)
				m_OnCurrentMethodChangedDelegate(pMethod, pMethodAttributes);
		}
	}

	[ClassInterface(ClassInterfaceType.None)]
	internal sealed partial class IBuildEvents_EventProvider : IBuildEvents_Event, IDisposable
	{
		/// <summary>
		/// Only Init reads this weak reference, when the first handler is added or when one is
		/// added after the connection point was released.
		/// </summary>
		private System.WeakReference m_wkConnectionPointContainer;

		/// <summary>
		/// This lists the advised build sinks; it is null until the first add and after the last
		/// remove.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;

		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Looks up the build connection point by the GUID built from the byte array and starts an
		/// empty sink list.
		/// </summary>
		private void Init()
		{
			IConnectionPoint pICP = null;

			Guid gEvent = new Guid(new byte[] {0x69, 0xA0, 0x14, 0xF5, 0x4F, 0xBD, 0x56, 0x44, 0x9F, 0xA0, 0xA8, 0x38, 0xF4, 0x1F, 0x66, 0x9B});
			((IConnectionPointContainer)m_wkConnectionPointContainer.Target).FindConnectionPoint(ref gEvent, out pICP);
			m_ConnectionPoint = pICP;

			m_aEventSinkHelpers = new System.Collections.ArrayList();
		}

		/// <summary>
		/// Adds the OnCurrentMethodChanged event handler to, or removes it from, the collection of Delegates
		/// </summary>
		public event IBuildEvents_OnCurrentMethodChangedEventHandler OnCurrentMethodChanged
		{
			// Each handler added gets its own sink and Advise call. Adding one delegate twice
			// makes it run twice per callback.
			add
			{
				lock (this)
				{
					if (m_ConnectionPoint == null) Init();
					IBuildEvents_SinkHelper SinkHelper = new IBuildEvents_SinkHelper();
					int dwCookie = 0;
					m_ConnectionPoint.Advise(SinkHelper, out dwCookie);
					SinkHelper.m_dwCookie = dwCookie;
					SinkHelper.m_OnCurrentMethodChangedDelegate = value;
					m_aEventSinkHelpers.Add(SinkHelper);
				}
			}
			// Detaches the first sink whose delegate equals value and then stops. A removal that
			// empties the list releases the connection point, so the next add calls Init again.
			remove
			{
				lock (this)
				{
					if (m_aEventSinkHelpers != null)
					{
						int nCount = m_aEventSinkHelpers.Count;
						for (int i = 0; i < nCount; i++)
						{
							IBuildEvents_SinkHelper SinkHelper = (IBuildEvents_SinkHelper)m_aEventSinkHelpers[i];
							if(SinkHelper.m_OnCurrentMethodChangedDelegate != null && SinkHelper.m_OnCurrentMethodChangedDelegate.Equals(value))
							{
								m_aEventSinkHelpers.RemoveAt(i);
								m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);

								if (nCount == 1)
								{
									System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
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
		/// Performs the same IConnectionPointContainer cast check as the packet provider, held
		/// through a short weak reference.
		/// </summary>
		public IBuildEvents_EventProvider(object pointContainer)
		{
			m_wkConnectionPointContainer = new System.WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)pointContainer, false);
		}

		/// <summary>
		/// Unadvises every sink still held and drops it with the connection point; Dispose runs
		/// this. What the source does not accept is dropped, as disposal must not throw.
		/// </summary>
		~IBuildEvents_EventProvider()
		{
			// The lock, the null check and the clearing of the fields before release follow the
			// packet provider, so a second run does nothing.
			lock (this)
			{
				try
				{
					if (m_ConnectionPoint != null)
					{
						foreach (IBuildEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
						{
							m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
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

		/// <summary>
		/// Runs the finalizer body through reflection, then suppresses finalization so the garbage
		/// collector does not repeat it.
		/// </summary>
		public void Dispose()
		{
			typeof(IBuildEvents_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
			System.GC.SuppressFinalize(this);
		}
	}

}
