/*
 * Adapts the document's COM connection-point events to six .NET events. Each handler added to an
 * event is wrapped in its own sink helper and advised on a single connection point, which is found
 * on first use through a weakly held container. The sink helpers of all events share one list, and
 * each helper keeps its Advise cookie so that remove can find it by delegate and unadvise it. The
 * connection point is released and cleared when the last helper of any event is removed, or when
 * Dispose or the finalizer runs; a later add then calls Init again. Every add, remove and cleanup
 * runs under a lock on this instance.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScene
{
	internal sealed partial
		class ISxDocumentEventsDisp_EventProvider : ISxDocumentEventsDisp_Event, IDisposable
	{
		/// <summary>
		/// Held weakly so this provider does not keep the document container alive; Init reads it
		/// each time the connection point is looked up again.
		/// </summary>
		private WeakReference m_wkConnectionPointContainer;
		/// <summary>
		/// Sink helpers of all six events, in the order they were added; null before the first add
		/// and again after the last remove or cleanup.
		/// </summary>
		private ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null until the first add; add treats null as the signal to call Init.
		/// </summary>
		private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
		
		#region <<Initialization>>

		/// <summary>
		/// Called only from an add accessor, under the lock, when no connection point is held; it
		/// looks up the connection point for a fixed interface id and starts an empty helper list.
		/// </summary>
		private void Init()
		{
			System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
			
			// Interface id of the outgoing event interface that the sink helpers implement, built
			// from its 16 bytes.
			var guid = new Guid(new byte[16]
				{
					0xA0, 0xB, 0xC3, 0xFD, 0x64, 0xA3, 0xD3, 0x11, 0x82,
					0x6, 0x0, 0x80, 0xC7, 0x59, 0x7E, 0x71
				}
			);
			// If the container has been collected, Target is null and the FindConnectionPoint call
			// below throws NullReferenceException, so no connection point is stored.
			System.Runtime.InteropServices.ComTypes.IConnectionPointContainer container =
				(System.Runtime.InteropServices.ComTypes.IConnectionPointContainer) this.m_wkConnectionPointContainer.Target;

			container.FindConnectionPoint(ref guid, out connectionPoint);
			this.m_ConnectionPoint = connectionPoint;
			
			// A fresh list, because any earlier list was set to null when the previous connection
			// point was released.
			this.m_aEventSinkHelpers = new ArrayList();
		}
		#endregion
		
		#region <<ISxDocumentEvents Additions/Removals>>

		public event ISxDocumentEventsDisp_OnContextMenuEventHandler OnContextMenu
		{
		// Each add advises a separate sink even when the same delegate was added before, so the
		// document calls one sink per add.
		add
		{
			lock( this )
			{
				// True on the first add, and on the first add after a remove has emptied the list.
				if( m_ConnectionPoint == null )
					Init();

				ISxDocumentEventsDisp_SinkHelper helper = new ISxDocumentEventsDisp_SinkHelper();
				int cookie = 0;
				// Advise hands the helper to the document; the cookie it returns is the only way
				// to unadvise this helper later.
				this.m_ConnectionPoint.Advise(helper, out cookie);

				helper.m_dwCookie                  = cookie;
				helper.m_OnContextMenuDelegate = value;
				// Kept in the list so that remove and cleanup can reach its cookie.
				this.m_aEventSinkHelpers.Add(helper);
			}
		}

		// Removes the first helper whose handler for this event equals value, with delegates
		// matched by target and method; nothing happens when no helper matches or the list is
		// null.
		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					// Count before removal, shared by the helpers of every event; a value of 1
					// means the list is empty after RemoveAt.
					var count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; ++index)
					{
						ISxDocumentEventsDisp_SinkHelper helper = (ISxDocumentEventsDisp_SinkHelper) m_aEventSinkHelpers[index];
						// Helpers added for other events leave this delegate null and are skipped.
						if( ( helper.m_OnContextMenuDelegate != null ) && helper.m_OnContextMenuDelegate.Equals(value) )
						{
							this.m_aEventSinkHelpers.RemoveAt(index);
							// Unadvise uses the cookie that add saved on the helper.
							this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

							// Example: with one OpenDocument helper and one CloseDocument helper,
							// the first removal sees count 2 and keeps the connection point; the
							// second sees count 1 and releases it.
							if( count <= 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								this.m_ConnectionPoint      = null;
								this.m_aEventSinkHelpers = null;
							}
							// Stops after one match, so a handler added twice needs two removes.
							break;
						}
					}
				}
			}
		}
		}

		/// <summary>
		/// Same add and remove scheme as OnContextMenu, using the helper's NewDocument delegate
		/// slot.
		/// </summary>
		public event ISxDocumentEventsDisp_NewDocumentEventHandler NewDocument
		{
		add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null )
					Init();

				ISxDocumentEventsDisp_SinkHelper helper = new ISxDocumentEventsDisp_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(helper, out cookie);

				helper.m_dwCookie                  = cookie;
				helper.m_NewDocumentDelegate = value;
				this.m_aEventSinkHelpers.Add(helper);
			}
		}

		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					var count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; ++index)
					{
						ISxDocumentEventsDisp_SinkHelper helper = (ISxDocumentEventsDisp_SinkHelper) m_aEventSinkHelpers[index];
						if( ( helper.m_NewDocumentDelegate != null ) && helper.m_NewDocumentDelegate.Equals(value) )
						{
							this.m_aEventSinkHelpers.RemoveAt(index);
							this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

							if( count <= 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								this.m_ConnectionPoint      = null;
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
		/// Same scheme, using the OpenDocument slot.
		/// </summary>
		public event ISxDocumentEventsDisp_OpenDocumentEventHandler OpenDocument
		{
		add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null )
					Init();

				ISxDocumentEventsDisp_SinkHelper helper = new ISxDocumentEventsDisp_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(helper, out cookie);

				helper.m_dwCookie                   = cookie;
				helper.m_OpenDocumentDelegate = value;
				this.m_aEventSinkHelpers.Add(helper);
			}
		}

		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					var count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; ++index)
					{
						ISxDocumentEventsDisp_SinkHelper helper = (ISxDocumentEventsDisp_SinkHelper) m_aEventSinkHelpers[index];
						if( ( helper.m_OpenDocumentDelegate != null ) && helper.m_OpenDocumentDelegate.Equals(value) )
						{
							this.m_aEventSinkHelpers.RemoveAt(index);
							this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

							if( count <= 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								this.m_ConnectionPoint      = null;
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
		/// Same scheme, using the BeforeCloseDocument slot.
		/// </summary>
		public event ISxDocumentEventsDisp_BeforeCloseDocumentEventHandler BeforeCloseDocument
		{
		add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null )
					Init();

				ISxDocumentEventsDisp_SinkHelper helper = new ISxDocumentEventsDisp_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(helper, out cookie);

				helper.m_dwCookie                         = cookie;
				helper.m_BeforeCloseDocumentDelegate = value;
				this.m_aEventSinkHelpers.Add(helper);
			}
		}

		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					var count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; ++index)
					{
						ISxDocumentEventsDisp_SinkHelper helper = (ISxDocumentEventsDisp_SinkHelper) m_aEventSinkHelpers[index];
						if( ( helper.m_BeforeCloseDocumentDelegate != null ) && helper.m_BeforeCloseDocumentDelegate.Equals(value) )
						{
							this.m_aEventSinkHelpers.RemoveAt(index);
							this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

							if( count <= 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								this.m_ConnectionPoint      = null;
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
		/// Same scheme, using the CloseDocument slot.
		/// </summary>
		public event ISxDocumentEventsDisp_CloseDocumentEventHandler CloseDocument
		{
		add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null )
					Init();

				ISxDocumentEventsDisp_SinkHelper helper = new ISxDocumentEventsDisp_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(helper, out cookie);

				helper.m_dwCookie                    = cookie;
				helper.m_CloseDocumentDelegate = value;
				this.m_aEventSinkHelpers.Add(helper);
			}
		}

		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					var count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; ++index)
					{
						ISxDocumentEventsDisp_SinkHelper helper = (ISxDocumentEventsDisp_SinkHelper) m_aEventSinkHelpers[index];
						if( ( helper.m_CloseDocumentDelegate != null ) && helper.m_CloseDocumentDelegate.Equals(value) )
						{
							this.m_aEventSinkHelpers.RemoveAt(index);
							this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

							if( count <= 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								this.m_ConnectionPoint      = null;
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
		/// Same scheme, using the VBAReset slot.
		/// </summary>
		public event ISxDocumentEventsDisp_VBAResetEventHandler VBAReset
		{
		add
		{
			lock( this )
			{
				if( m_ConnectionPoint == null )
					Init();

				ISxDocumentEventsDisp_SinkHelper helper = new ISxDocumentEventsDisp_SinkHelper();
				int cookie = 0;
				this.m_ConnectionPoint.Advise(helper, out cookie);

				helper.m_dwCookie                = cookie;
				helper.m_VBAResetDelegate = value;
				this.m_aEventSinkHelpers.Add(helper);
			}
		}

		remove
		{
			lock( this )
			{
				if( m_aEventSinkHelpers != null )
				{
					var count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; ++index)
					{
						ISxDocumentEventsDisp_SinkHelper helper = (ISxDocumentEventsDisp_SinkHelper) m_aEventSinkHelpers[index];
						if( ( helper.m_VBAResetDelegate != null ) && helper.m_VBAResetDelegate.Equals(value) )
						{
							this.m_aEventSinkHelpers.RemoveAt(index);
							this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);

							if( count <= 1 )
							{
								Marshal.ReleaseComObject(m_ConnectionPoint);
								this.m_ConnectionPoint      = null;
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
		/// Only stores the container; the cast throws InvalidCastException when the object does not
		/// implement IConnectionPointContainer. No connection point is looked up until the first
		/// add.
		/// </summary>
		public ISxDocumentEventsDisp_EventProvider(object connectionPointContainer)
		{
			this.m_wkConnectionPointContainer = new WeakReference((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)connectionPointContainer, false);
		}
		
		/// <summary>
		/// Unadvises every sink still held and drops it with the connection point; Dispose runs
		/// this. What the document does not accept is dropped, as disposal must not throw.
		/// </summary>
		~ISxDocumentEventsDisp_EventProvider()
		{
			lock (this)
			{
				try
				{
					if (this.m_ConnectionPoint != null)
					{
						// Unadvises the helpers of every event in one pass, using the cookies
						// saved by add.
						foreach (ISxDocumentEventsDisp_SinkHelper helper in this.m_aEventSinkHelpers)
						{
							this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
						}
						// The fields are cleared before the release, so this instance no longer
						// refers to the released object.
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
			// Reaches the destructor through reflection as the protected non-public Finalize
			// method, so both paths share one cleanup.
			typeof(ISxDocumentEventsDisp_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
			// Cleanup has already run, so the garbage collector need not run the finalizer again.
			System.GC.SuppressFinalize(this);
		}
		#endregion
	}
}
