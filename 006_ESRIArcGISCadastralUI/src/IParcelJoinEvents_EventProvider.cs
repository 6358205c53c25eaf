/*
 * Exposes two .NET events, OnJoinLinkRemoved and OnAutoJoin, over a single COM connection point on
 * the container. Every add creates and advises a sink helper, then stores its cookie and the
 * handler in that event's field. Both events share one sink list and one connection point. Init
 * fills them on the first add, and removing the last sink of either event releases them. All add,
 * remove and finalizer work locks on the instance, and Dispose runs the finalizer body early.
 */
namespace ESRI.ArcGIS.CadastralUI {
    
    
    /// <summary>
    /// Provides a default implementation for the IParcelJoinEvents_Event interface.
    /// </summary>
    internal sealed class IParcelJoinEvents_EventProvider : ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_Event, System.IDisposable {
        
        /// <summary>
        /// A weak reference that does not keep the container alive. The container must still exist
        /// when Init reads Target.
        /// </summary>
        private System.WeakReference m_wkConnectionPointContainer;
        
        /// <summary>
        /// Mixes sinks of both events. It is null before the first add and again after the last
        /// remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Shared by both events. A null value makes the next add call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint = null;
            // These 16 bytes form the interface ID given to FindConnectionPoint.
            System.Guid pIID = new System.Guid(new byte[] {
                        119,
                        105,
                        94,
                        184,
                        68,
                        179,
                        35,
                        66,
                        145,
                        92,
                        66,
                        89,
                        41,
                        102,
                        91,
                        16});
            ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(this.m_wkConnectionPointContainer.Target)).FindConnectionPoint(ref pIID, out pConnectionPoint);
            this.m_ConnectionPoint = pConnectionPoint;
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Adds or removes an IParcelJoinEvents_OnJoinLinkRemovedEventHandler delegate.
        /// </summary>
        public event ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_OnJoinLinkRemovedEventHandler OnJoinLinkRemoved {
            add {
                bool lockTaken = false;
                try {
                    // The finally block exits the monitor only when this Enter set lockTaken.
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_SinkHelper sinkHelper = new ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_SinkHelper();
                    int pdwCookie = 0;
                    // The cookie is kept on the sink because Unadvise needs it. A failed Advise
                    // leaves the list unchanged.
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    // Only the OnJoinLinkRemoved field is set, so OnAutoJoin's remove never
                    // matches this sink.
                    sinkHelper.m_OnJoinLinkRemovedDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
                finally {
                    if (lockTaken) {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
            remove {
                bool lockTaken = false;
                try {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if ((this.m_aEventSinkHelpers != null)) {
                        // The count covers both events' sinks and decides whether this removal
                        // empties the list.
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index = (index + 1)) {
                            ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_SinkHelper sinkHelper = ((ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Sinks of the other event have a null field here and are skipped.
                            // Only the first equal handler is removed.
                            if (((sinkHelper.m_OnJoinLinkRemovedDelegate != null) 
                                        && sinkHelper.m_OnJoinLinkRemovedDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // For example, one OnAutoJoin sink plus this one gives a count of
                                // 2, so the connection point stays for OnAutoJoin.
                                if ((count > 1)) {
                                    break;
                                }
                                else {
                                    // This is reached only by the last sink of either event. The
                                    // next add then runs Init again.
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
                finally {
                    if (lockTaken) {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
        }
        
        /// <summary>
        /// Adds or removes an IParcelJoinEvents_OnAutoJoinEventHandler delegate.
        /// </summary>
        public event ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_OnAutoJoinEventHandler OnAutoJoin {
            add {
                bool lockTaken = false;
                try {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_SinkHelper sinkHelper = new ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    // A repeated add of the same delegate makes a second sink with its own cookie.
                    sinkHelper.m_OnAutoJoinDelegate = value;
                    this.m_aEventSinkHelpers.Add(sinkHelper);
                }
                finally {
                    if (lockTaken) {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
            remove {
                bool lockTaken = false;
                try {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if ((this.m_aEventSinkHelpers != null)) {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index = (index + 1)) {
                            ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_SinkHelper sinkHelper = ((ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // If no OnAutoJoin sink holds this handler, the loop finishes without
                            // any change.
                            if (((sinkHelper.m_OnAutoJoinDelegate != null) 
                                        && sinkHelper.m_OnAutoJoinDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((count > 1)) {
                                    break;
                                }
                                else {
                                    // Releasing here also ends any OnJoinLinkRemoved subscription,
                                    // but that can happen only when no such sink is left.
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
                finally {
                    if (lockTaken) {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
        }
        
        /// <summary>
        /// Initializes a new instance of the ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_EventProvider class.
        /// </summary>
        /// <param name="container">An ESRI.ArcGIS.CadastralUI.IParcelJoinEventsCoClass object.</param>
        public IParcelJoinEvents_EventProvider(object container) : 
                base() {
            // A container lacking IConnectionPointContainer fails at this cast, before any
            // subscription is attempted.
            this.m_wkConnectionPointContainer = new System.WeakReference(((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container)));
        }
        
        /// <summary>
        /// Unadvises every sink still held and drops it with the connection point; Dispose runs
        /// this. What the source does not accept is dropped, as disposal must not throw.
        /// </summary>
        ~IParcelJoinEvents_EventProvider() {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint != null)) {
                    // Every stored sink is unadvised by its cookie, whichever event it served.
                    foreach (ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    // The fields are cleared before the release, so they never reference a
                    // released object.
                    object connectionPoint = this.m_ConnectionPoint;
                    this.m_ConnectionPoint = null;
                    this.m_aEventSinkHelpers = null;
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(connectionPoint);
                }
            }
            catch (System.Exception) {
            }
            finally {
                if (lockTaken) {
                    System.Threading.Monitor.Exit(this);
                }
            }
        }
        
        /// <summary>
        /// Releases the connection point when the ESRI.ArcGIS.CadastralUI.IParcelJoinEvents_EventProvider object is destroyed.
        /// </summary>
        public void Dispose() {
            // The destructor is the Finalize method, so reflection runs the cleanup now.
            // SuppressFinalize stops the collector from repeating it.
            typeof(IParcelJoinEvents_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
