/*
 * Connects .NET event handlers to the COM connection-point events of a container object, for two
 * event interfaces that follow one pattern. Each provider holds the container weakly and looks up
 * its connection point only when the first handler is added. Every added handler gets its own new
 * sink helper, which is advised on the connection point, and the returned cookie is kept for
 * unadvising. Removing the last handler releases the connection point and resets both fields, so a
 * later add starts over through Init. The finalizer, which Dispose also runs, unadvises whatever
 * remains, and every subscription change locks the provider instance.
 */
using System;
using System.Collections;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.InteropServices;


namespace ESRI.ArcGIS.CadastralUI
{
	internal sealed partial class IParcelEditEvents_EventProvider : IParcelEditEvents_Event, IDisposable
	{
		/// <summary>
		/// Weak, so the provider does not keep the container alive. If the container has been
		/// collected, Target is null and the lookup in Init fails.
		/// </summary>
		private System.WeakReference m_wkConnectionPointContainer;
		/// <summary>
		/// Holds one sink helper per added handler, across all events of this provider, in the
		/// order they were added. It is null before Init and again after the last removal or after
		/// finalization.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null means not yet initialized or already torn down. Add accessors test it to decide
		/// whether Init must run.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// The cast runs here, so an object that is not a connection-point container throws
		/// InvalidCastException at construction rather than on the first subscription.
		/// </summary>
		public IParcelEditEvents_EventProvider (object container)
		{
			m_wkConnectionPointContainer = new System.WeakReference ((IConnectionPointContainer) container, false);
		}

		/// <summary>
		/// Called only from add accessors, inside the lock, when no connection point is held. It
		/// sets both fields together, which keeps the invariant that the list is non-null whenever
		/// the connection point is.
		/// </summary>
		private void Init ()
		{
			IConnectionPoint connectionPoint = null;
			// Interface identifier of the outgoing event interface that the container is asked
			// for.
			Guid eventsGuid = new Guid (new byte [] {116, 86, 213, 4, 198, 39, 1, 79, 142, 12, 105, 6, 249, 33, 19, 33});
			((IConnectionPointContainer) m_wkConnectionPointContainer.Target).FindConnectionPoint (ref eventsGuid, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList ();
		}

		/// <summary>
		/// Each add advises a separate sink, so adding the same delegate twice registers two sinks,
		/// and a single remove takes away only the first match.
		/// </summary>
		public event IParcelEditEvents_OnStartParcelEditingEventHandler OnStartParcelEditing
		{
			add {
				IParcelEditEvents_SinkHelper sinkHelper;
				int cookie = 0;
				// Lock on the instance so Init, Advise and the list update cannot interleave with
				// another add, a remove or the finalizer.
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new IParcelEditEvents_SinkHelper ();
					// Advise runs before anything is recorded, so if it throws, no helper is
					// stored and the list stays unchanged.
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					// The cookie is the only handle Unadvise accepts, so it must be stored with
					// the helper.
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnStartParcelEditingDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					// A null list means nothing is subscribed or the provider was torn down, so
					// removal quietly does nothing.
					if (m_aEventSinkHelpers == null) return;
					// Taken before the loop. This is safe because the loop breaks right after
					// RemoveAt and never reads the shortened list again.
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						IParcelEditEvents_SinkHelper sinkHelper = (IParcelEditEvents_SinkHelper) m_aEventSinkHelpers [index];
						// Helpers created for other events have this field null and are skipped.
						// Matching uses delegate equality, so an equal delegate instance also
						// matches.
						if (sinkHelper.m_OnStartParcelEditingDelegate != null && sinkHelper.m_OnStartParcelEditingDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							// count is the list size before removal, covering every event of the
							// provider. With 3 helpers, 2 remain and the connection stays open.
							// With 1, the list is now empty, so the connection point is released
							// and both fields are nulled so the next add calls Init.
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same subscribe and unsubscribe pattern as OnStartParcelEditing, using the before-stop
		/// delegate field of its own sink helper.
		/// </summary>
		public event IParcelEditEvents_OnBeforeStopParcelEditingEventHandler OnBeforeStopParcelEditing
		{
			add {
				IParcelEditEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new IParcelEditEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnBeforeStopParcelEditingDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						IParcelEditEvents_SinkHelper sinkHelper = (IParcelEditEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnBeforeStopParcelEditingDelegate != null && sinkHelper.m_OnBeforeStopParcelEditingDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same pattern, keyed on the after-stop delegate field.
		/// </summary>
		public event IParcelEditEvents_OnAfterStopParcelEditingEventHandler OnAfterStopParcelEditing
		{
			add {
				IParcelEditEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new IParcelEditEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnAfterStopParcelEditingDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						IParcelEditEvents_SinkHelper sinkHelper = (IParcelEditEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnAfterStopParcelEditingDelegate != null && sinkHelper.m_OnAfterStopParcelEditingDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same pattern, keyed on the before-switch delegate field.
		/// </summary>
		public event IParcelEditEvents_OnBeforeSwitchParcelEditModeEventHandler OnBeforeSwitchParcelEditMode
		{
			add {
				IParcelEditEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new IParcelEditEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnBeforeSwitchParcelEditModeDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						IParcelEditEvents_SinkHelper sinkHelper = (IParcelEditEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnBeforeSwitchParcelEditModeDelegate != null && sinkHelper.m_OnBeforeSwitchParcelEditModeDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same pattern, keyed on the after-switch delegate field.
		/// </summary>
		public event IParcelEditEvents_OnAfterSwitchParcelEditModeEventHandler OnAfterSwitchParcelEditMode
		{
			add {
				IParcelEditEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new IParcelEditEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnAfterSwitchParcelEditModeDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						IParcelEditEvents_SinkHelper sinkHelper = (IParcelEditEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnAfterSwitchParcelEditModeDelegate != null && sinkHelper.m_OnAfterSwitchParcelEditModeDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same pattern, keyed on the grid-cell-edit delegate field. This is the last event of this
		/// provider.
		/// </summary>
		public event IParcelEditEvents_OnGridCellEditEventHandler OnGridCellEdit
		{
			add {
				IParcelEditEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new IParcelEditEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnGridCellEditDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						IParcelEditEvents_SinkHelper sinkHelper = (IParcelEditEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnGridCellEditDelegate != null && sinkHelper.m_OnGridCellEditDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}


		/// <summary>
		/// Unadvises every sink still held and drops it with the connection point; Dispose runs
		/// this. What the source does not accept is dropped, as disposal must not throw.
		/// </summary>
		~IParcelEditEvents_EventProvider ()
		{
			// Takes the same lock as the accessors, so teardown cannot overlap an add or remove on
			// another thread.
			lock (this) {
				try {
					if (m_ConnectionPoint != null) {
						// A non-null connection point implies a non-null list, because Init and
						// the removal path set or clear both together.
						foreach (IParcelEditEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
						// The fields are cleared before the release, so a second run, such as the
						// finalizer after a Dispose whose suppression did not take effect, finds
						// null and skips everything.
						object connectionPoint = m_ConnectionPoint;
						m_ConnectionPoint = null;
						m_aEventSinkHelpers = null;
						Marshal.ReleaseComObject (connectionPoint);
					}
				} catch (Exception) {
				}
			}
		}

		/// <summary>
		/// Runs the finalizer body once, deterministically. C# does not allow calling a destructor
		/// directly, so reflection is used instead.
		/// </summary>
		public void Dispose()
		  {
			// Destructor syntax declares a protected override of Finalize, which is why NonPublic
			// and Instance are needed to find it.
			typeof(IParcelEditEvents_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
			// Keeps the collector from running the same teardown again after Dispose.
			GC.SuppressFinalize(this);
		  }
	}

	internal sealed partial class ICadastralEditorEvents_EventProvider : ICadastralEditorEvents_Event, IDisposable
	{
		/// <summary>
		/// Weak reference to the container, with the same role and the same collected-container
		/// case as in the parcel edit provider.
		/// </summary>
		private System.WeakReference m_wkConnectionPointContainer;
		/// <summary>
		/// One sink helper per added editor-event handler, shared by all five events. It is null
		/// before Init and after teardown.
		/// </summary>
		private System.Collections.ArrayList m_aEventSinkHelpers;
		/// <summary>
		/// Null until the first add and again after the last removal or after finalization.
		/// </summary>
		private IConnectionPoint m_ConnectionPoint;

		/// <summary>
		/// Casts at construction, so a non-container argument fails here.
		/// </summary>
		public ICadastralEditorEvents_EventProvider (object container)
		{
			m_wkConnectionPointContainer = new System.WeakReference ((IConnectionPointContainer) container, false);
			}

		/// <summary>
		/// Same lazy lookup as the parcel provider's Init, run under the lock only when no
		/// connection point is held.
		/// </summary>
		private void Init ()
		{
			IConnectionPoint connectionPoint = null;
			// Identifier of the editor event interface requested from the container.
			Guid eventsGuid = new Guid (new byte [] {149, 119, 38, 251, 66, 141, 161, 65, 184, 165, 35, 39, 57, 18, 141, 169});
			((IConnectionPointContainer) m_wkConnectionPointContainer.Target).FindConnectionPoint (ref eventsGuid, out connectionPoint);
			m_ConnectionPoint = connectionPoint;
			m_aEventSinkHelpers = new System.Collections.ArrayList ();
		}

		/// <summary>
		/// One sink per add. Removal takes the first helper whose fabric-layer delegate equals the
		/// value and releases the connection point when it was the only helper left.
		/// </summary>
		public event ICadastralEditorEvents_OnFabricLayerChangedEventHandler OnFabricLayerChanged
		{
			add {
				ICadastralEditorEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new ICadastralEditorEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnFabricLayerChangedDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						ICadastralEditorEvents_SinkHelper sinkHelper = (ICadastralEditorEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnFabricLayerChangedDelegate != null && sinkHelper.m_OnFabricLayerChangedDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							// For example, a count of 2 leaves one helper and keeps the
							// connection. A count of 1 empties the list and resets both fields.
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same pattern, keyed on the job-changed delegate field.
		/// </summary>
		public event ICadastralEditorEvents_OnJobChangedEventHandler OnJobChanged
		{
			add {
				ICadastralEditorEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new ICadastralEditorEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnJobChangedDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						ICadastralEditorEvents_SinkHelper sinkHelper = (ICadastralEditorEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnJobChangedDelegate != null && sinkHelper.m_OnJobChangedDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same pattern, keyed on the start-editing delegate field.
		/// </summary>
		public event ICadastralEditorEvents_OnStartEditingFabricEventHandler OnStartEditingFabric
		{
			add {
				ICadastralEditorEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new ICadastralEditorEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnStartEditingFabricDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						ICadastralEditorEvents_SinkHelper sinkHelper = (ICadastralEditorEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnStartEditingFabricDelegate != null && sinkHelper.m_OnStartEditingFabricDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same pattern, keyed on the before-stop-editing delegate field.
		/// </summary>
		public event ICadastralEditorEvents_OnBeforeStopEditingFabricEventHandler OnBeforeStopEditingFabric
		{
			add {
				ICadastralEditorEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new ICadastralEditorEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnBeforeStopEditingFabricDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						ICadastralEditorEvents_SinkHelper sinkHelper = (ICadastralEditorEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnBeforeStopEditingFabricDelegate != null && sinkHelper.m_OnBeforeStopEditingFabricDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Same pattern, keyed on the after-stop-editing delegate field. This is the last event of
		/// this provider.
		/// </summary>
		public event ICadastralEditorEvents_OnAfterStopEditingFabricEventHandler OnAfterStopEditingFabric
		{
			add {
				ICadastralEditorEvents_SinkHelper sinkHelper;
				int cookie = 0;
				lock (this) {
					if (m_ConnectionPoint == null) Init ();
					sinkHelper = new ICadastralEditorEvents_SinkHelper ();
					m_ConnectionPoint.Advise (sinkHelper, out cookie);
					sinkHelper.m_dwCookie = cookie;
					sinkHelper.m_OnAfterStopEditingFabricDelegate = value;
					m_aEventSinkHelpers.Add (sinkHelper);
				}
			}
			remove {
				lock (this) {
					if (m_aEventSinkHelpers == null) return;
					int count = m_aEventSinkHelpers.Count;
					for (int index = 0; index < count; index++) {
						ICadastralEditorEvents_SinkHelper sinkHelper = (ICadastralEditorEvents_SinkHelper) m_aEventSinkHelpers [index];
						if (sinkHelper.m_OnAfterStopEditingFabricDelegate != null && sinkHelper.m_OnAfterStopEditingFabricDelegate.Equals (value)) {
							m_aEventSinkHelpers.RemoveAt (index);
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
							if (count > 1) break;
							Marshal.ReleaseComObject (m_ConnectionPoint);
							m_ConnectionPoint = null;
							m_aEventSinkHelpers = null;
							break;
						}
					}
				}
			}
		}

		/// <summary>
		/// Unadvises every sink still held and drops it with the connection point; Dispose runs
		/// this. What the source does not accept is dropped, as disposal must not throw.
		/// </summary>
		~ICadastralEditorEvents_EventProvider ()
		{
			// Same locked teardown as the parcel provider, unadvising each stored cookie before
			// releasing the connection point.
			lock (this) {
				try {
					if (m_ConnectionPoint != null) {
						foreach (ICadastralEditorEvents_SinkHelper sinkHelper in m_aEventSinkHelpers)
							m_ConnectionPoint.Unadvise (sinkHelper.m_dwCookie);
						// Clearing the fields before the release makes a repeated run a no-op.
						object connectionPoint = m_ConnectionPoint;
						m_ConnectionPoint = null;
						m_aEventSinkHelpers = null;
						Marshal.ReleaseComObject (connectionPoint);
					}
				} catch (Exception) {
				}
			}
		}

		/// <summary>
		/// Runs the finalizer body through reflection, then suppresses finalization so the cleanup
		/// happens only once.
		/// </summary>
		public void Dispose()
		  {
			typeof(ICadastralEditorEvents_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
			GC.SuppressFinalize(this);
		  }
	}
}
