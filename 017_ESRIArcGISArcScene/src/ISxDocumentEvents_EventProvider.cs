/*
 * Wraps the document's COM connection-point events as five .NET events. Each added handler gets
 * its own sink helper, advised on one connection point that is found on first use through a weakly
 * referenced container. Helpers of all five events sit in one shared list with their Advise
 * cookies, and remove uses the cookie to unadvise the helper whose delegate matches. When the last
 * helper of any event goes, or on Dispose or finalization, the connection point is released and
 * both fields are cleared, so the next add starts over in Init. All changes happen under a lock on
 * the instance.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScene
{
	internal sealed partial
		class ISxDocumentEvents_EventProvider : ISxDocumentEvents_Event, IDisposable
	{
		/// <summary>
		/// Weak, so the provider does not extend the container's lifetime; it is read again
		/// whenever Init runs.
		/// </summary>
		private WeakReference m_wkConnectionPointContainer;
		/// <summary>
		/// One list for helpers of every event; null until the first add and after the connection
		/// point is released.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means no connection point is held, and the next add must call Init.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
		
		#region <<Initialization>>

		/// <summary>
		/// Runs under the add accessor's lock when no connection point is held; it finds the
		/// connection point for a fixed interface id and creates an empty helper list.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
			
			// Interface id of the outgoing event interface, given as its 16 bytes.
			var guid = new Guid(new byte[16]
				{
					0xE0, 0xB1, 0xA1, 0xD7, 0x64, 0xA3, 0xD3, 0x11, 0x82,
					0x6, 0x0, 0x80, 0xC7, 0x59, 0x7E, 0x71
				}
			);
			// A collected container leaves Target null, and the lookup below then throws
			// NullReferenceException before any field changes.
			System.Runtime.InteropServices.ComTypes.IConnectionPointContainer container =
				(System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) this.m_wkConnectionPointContainer.Target;
			
			container.FindConnectionPoint(ref guid, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers =
				new ArrayList();
		}
		#endregion
		
				#region <<ISxDocumentEvents Additions/Removals>>

				public event ISxDocumentEvents_OnContextMenuEventHandler OnContextMenu
				{
				// Every call advises a new sink, even for a delegate already added, so the
				// document calls each added copy.
				add
				{
					lock (this)
					{
						// Also true after a remove has released the connection point and emptied
						// the list.
						if (m_ConnectionPoint == null)
							Init();

						ISxDocumentEvents_SinkHelper helper = new ISxDocumentEvents_SinkHelper();
						int cookie = 0;
						// The returned cookie identifies this sink to the document and is kept for
						// Unadvise.
						m_ConnectionPoint.Advise(helper, out cookie);

						helper.m_dwCookie = cookie;
						helper.m_OnContextMenuDelegate = value;
						m_aEventSinkHelpers.Add(helper);
					}
				}

				// Drops the first helper whose delegate for this event equals value; if the list
				// is null or nothing matches, the call does nothing.
				remove
				{
					lock (this)
					{
						if (m_aEventSinkHelpers != null)
						{
							// Taken before RemoveAt and counting helpers of all events, so 1 means
							// this removal empties the list.
							var count = m_aEventSinkHelpers.Count;
							for (int index = 0; index < count; ++index)
							{
								ISxDocumentEvents_SinkHelper helper = (ISxDocumentEvents_SinkHelper) m_aEventSinkHelpers[index];
								// Helpers for other events have no delegate in this slot and are
								// passed over.
								if ((helper.m_OnContextMenuDelegate != null) && helper.m_OnContextMenuDelegate.Equals(value))
								{
									this.m_aEventSinkHelpers.RemoveAt(index);
									this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

									// Example: with three helpers across any events, removals see
									// counts 3, 2 and 1, and only the last releases the connection
									// point.
									if (count <= 1)
									{
										Marshal.ReleaseComObject(m_ConnectionPoint);
										this.m_ConnectionPoint = null;
										this.m_aEventSinkHelpers = null;
									}
									// Only one helper is removed per call, even if the same
									// delegate was added more than once.
									break;
								}
							}
						}
					}
				}
				}

				/// <summary>
				/// Follows the OnContextMenu scheme with the NewDocument slot.
				/// </summary>
				public event ISxDocumentEvents_NewDocumentEventHandler NewDocument
				{
				add
				{
					lock (this)
					{
						if (m_ConnectionPoint == null)
							Init();

						ISxDocumentEvents_SinkHelper helper = new ISxDocumentEvents_SinkHelper();
						int cookie = 0;
						this.m_ConnectionPoint.Advise(helper, out cookie);

						helper.m_dwCookie = cookie;
						helper.m_NewDocumentDelegate = value;
						this.m_aEventSinkHelpers.Add(helper);
					}
				}

				remove
				{
					lock (this)
					{
						if (m_aEventSinkHelpers != null)
						{
							var count = m_aEventSinkHelpers.Count;
							for (int index = 0; index < count; ++index)
							{
								ISxDocumentEvents_SinkHelper helper = (ISxDocumentEvents_SinkHelper) m_aEventSinkHelpers[index];
								if ((helper.m_NewDocumentDelegate != null) && helper.m_NewDocumentDelegate.Equals(value))
								{
									this.m_aEventSinkHelpers.RemoveAt(index);
									this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

									if (count <= 1)
									{
										Marshal.ReleaseComObject(m_ConnectionPoint);
										this.m_ConnectionPoint = null;
										this.m_aEventSinkHelpers = null;
									}
									break;
								}
							}
						}
					}
				}
				}

				/// <summary>
				/// Follows the same scheme with the OpenDocument slot.
				/// </summary>
				public event ISxDocumentEvents_OpenDocumentEventHandler OpenDocument
				{
				add
				{
					lock (this)
					{
						if (m_ConnectionPoint == null)
							Init();

						ISxDocumentEvents_SinkHelper helper = new ISxDocumentEvents_SinkHelper();
						int cookie = 0;
						this.m_ConnectionPoint.Advise(helper, out cookie);

						helper.m_dwCookie = cookie;
						helper.m_OpenDocumentDelegate = value;
						this.m_aEventSinkHelpers.Add(helper);
					}
				}

				remove
				{
					lock (this)
					{
						if (m_aEventSinkHelpers != null)
						{
							var count = m_aEventSinkHelpers.Count;
							for (int index = 0; index < count; ++index)
							{
								ISxDocumentEvents_SinkHelper helper = (ISxDocumentEvents_SinkHelper) m_aEventSinkHelpers[index];
								if ((helper.m_OpenDocumentDelegate != null) && helper.m_OpenDocumentDelegate.Equals(value))
								{
									this.m_aEventSinkHelpers.RemoveAt(index);
									this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

									if (count <= 1)
									{
										Marshal.ReleaseComObject(m_ConnectionPoint);
										this.m_ConnectionPoint = null;
										this.m_aEventSinkHelpers = null;
									}
									break;
								}
							}
						}
					}
				}
				}

				/// <summary>
				/// Follows the same scheme with the BeforeCloseDocument slot.
				/// </summary>
				public event ISxDocumentEvents_BeforeCloseDocumentEventHandler BeforeCloseDocument
				{
				add
				{
					lock (this)
					{
						if (m_ConnectionPoint == null)
							Init();

						ISxDocumentEvents_SinkHelper helper = new ISxDocumentEvents_SinkHelper();
						int cookie = 0;
						this.m_ConnectionPoint.Advise(helper, out cookie);

						helper.m_dwCookie = cookie;
						helper.m_BeforeCloseDocumentDelegate = value;
						this.m_aEventSinkHelpers.Add(helper);
					}
				}

				remove
				{
					lock (this)
					{
						if (m_aEventSinkHelpers != null)
						{
							var count = m_aEventSinkHelpers.Count;
							for (int index = 0; index < count; ++index)
							{
								ISxDocumentEvents_SinkHelper helper = (ISxDocumentEvents_SinkHelper) m_aEventSinkHelpers[index];
								if ((helper.m_BeforeCloseDocumentDelegate != null) &&
								    helper.m_BeforeCloseDocumentDelegate.Equals(value))
								{
									this.m_aEventSinkHelpers.RemoveAt(index);
									this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

									if (count <= 1)
									{
										Marshal.ReleaseComObject(m_ConnectionPoint);
										this.m_ConnectionPoint = null;
										this.m_aEventSinkHelpers = null;
									}
									break;
								}
							}
						}
					}
				}
				}

				/// <summary>
				/// Follows the same scheme with the CloseDocument slot.
				/// </summary>
				public event ISxDocumentEvents_CloseDocumentEventHandler CloseDocument
				{
				add
				{
					lock (this)
					{
						if (m_ConnectionPoint == null)
							Init();

						ISxDocumentEvents_SinkHelper helper = new ISxDocumentEvents_SinkHelper();
						int cookie = 0;
						this.m_ConnectionPoint.Advise(helper, out cookie);

						helper.m_dwCookie = cookie;
						helper.m_CloseDocumentDelegate = value;
						this.m_aEventSinkHelpers.Add(helper);
					}
				}

				remove
				{
					lock (this)
					{
						if (m_aEventSinkHelpers != null)
						{
							var count = m_aEventSinkHelpers.Count;
							for (int index = 0; index < count; ++index)
							{
								ISxDocumentEvents_SinkHelper helper = (ISxDocumentEvents_SinkHelper) m_aEventSinkHelpers[index];
								if ((helper.m_CloseDocumentDelegate != null) && helper.m_CloseDocumentDelegate.Equals(value))
								{
									this.m_aEventSinkHelpers.RemoveAt(index);
									this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

									if (count <= 1)
									{
										Marshal.ReleaseComObject(m_ConnectionPoint);
										this.m_ConnectionPoint = null;
										this.m_aEventSinkHelpers = null;
									}
									break;
								}
							}
						}
					}
				}
				}

				#endregion
				
		#region <<Constructor and IDisposable Interface>>
		/// <summary>
		/// Stores only a weak reference; the cast throws InvalidCastException for an object without
		/// IConnectionPointContainer, and nothing is advised until the first add.
		/// </summary>
		public ISxDocumentEvents_EventProvider(object connectionPointContainer)
		{
			this.m_wkConnectionPointContainer = new WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)connectionPointContainer, false);
		}
		
		/// <summary>
		/// Unadvises every sink still held and drops it with the connection point; Dispose runs
		/// this. What the document does not accept is dropped, as disposal must not throw.
		/// </summary>
		~ISxDocumentEvents_EventProvider()
		{
			lock (this)
			{
				try
				{
					if (this.m_ConnectionPoint != null)
					{
						// One pass over the helpers of all five events, using their saved cookies.
						foreach (ISxDocumentEvents_SinkHelper helper in this.m_aEventSinkHelpers)
						{
							this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
						}
						// Both fields are cleared before ReleaseComObject, so nothing here refers
						// to the released object afterwards.
						object connectionPoint = this.m_ConnectionPoint;
						this.m_ConnectionPoint = null;
						this.m_aEventSinkHelpers = null;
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
			// Calls the destructor through reflection as the non-public Finalize method, sharing
			// its cleanup.
			typeof(ISxDocumentEvents_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
			// Keeps the garbage collector from running that cleanup a second time.
			System.GC.SuppressFinalize(this);
		}
		#endregion
	}
}
