/*
 * Bridges a COM connection point to the .NET event OnControlPointMatched. Each handler added gets
 * its own sink helper, which is advised on the container's connection point, and the returned
 * cookie is kept so that remove can unadvise it. Init looks up the connection point on the first
 * add. Removing the last sink releases it, so a later add looks it up again. Add, remove and the
 * finalizer all lock on the instance, and Dispose runs the finalizer body at once.
 */
namespace ESRI.ArcGIS.CadastralUI {
    
    
    /// <summary>
    /// Provides a default implementation for the IControlPointEvents_Event interface.
    /// </summary>
    internal sealed class IControlPointEvents_EventProvider : ESRI.ArcGIS.CadastralUI.IControlPointEvents_Event, System.IDisposable {
        
        /// <summary>
        /// Holding the container weakly keeps this provider from holding it alive. Init reads
        /// Target, so the container must still exist when Init runs.
        /// </summary>
        private System.WeakReference m_wkConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink helper per added handler. It is null before the first add and again after
        /// the last remove.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// When this is null there is no live subscription, and add uses that to decide whether to
        /// call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint = null;
            // These 16 bytes form the interface ID that is handed to FindConnectionPoint.
            System.Guid pIID = new System.Guid(new byte[] {
                        26,
                        125,
                        42,
                        98,
                        139,
                        53,
                        94,
                        67,
                        149,
                        4,
                        25,
                        63,
                        197,
                        141,
                        50,
                        204});
            ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(this.m_wkConnectionPointContainer.Target)).FindConnectionPoint(ref pIID, out pConnectionPoint);
            this.m_ConnectionPoint = pConnectionPoint;
            // A fresh list is created on each Init, so sinks held before a release are never
            // carried over.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Adds or removes an IControlPointEvents_OnControlPointMatchedEventHandler delegate.
        /// </summary>
        public event ESRI.ArcGIS.CadastralUI.IControlPointEvents_OnControlPointMatchedEventHandler OnControlPointMatched {
            add {
                bool lockTaken = false;
                try {
                    // Passing lockTaken by ref lets the finally block exit the monitor only if
                    // Enter really took it.
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    ESRI.ArcGIS.CadastralUI.IControlPointEvents_SinkHelper sinkHelper = new ESRI.ArcGIS.CadastralUI.IControlPointEvents_SinkHelper();
                    int pdwCookie = 0;
                    // The cookie returned here is the only handle Unadvise accepts later. If
                    // Advise throws, the sink never reaches the list.
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    sinkHelper.m_OnControlPointMatchedDelegate = value;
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
                        // Only the first matching sink is removed. Adding the same delegate twice
                        // makes two sinks, so it needs two removes. A delegate that is not found
                        // changes nothing.
                        for (int index = 0; (index < count); index = (index + 1)) {
                            ESRI.ArcGIS.CadastralUI.IControlPointEvents_SinkHelper sinkHelper = ((ESRI.ArcGIS.CadastralUI.IControlPointEvents_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            if (((sinkHelper.m_OnControlPointMatchedDelegate != null) 
                                        && sinkHelper.m_OnControlPointMatchedDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // With two sinks, count is 2, so one sink stays and the connection
                                // point is kept. With one sink, count is 1, so everything is
                                // released.
                                if ((count > 1)) {
                                    break;
                                }
                                else {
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
        /// Initializes a new instance of the ESRI.ArcGIS.CadastralUI.IControlPointEvents_EventProvider class.
        /// </summary>
        /// <param name="container">An ESRI.ArcGIS.CadastralUI.ControlPointEventsCoClass object.</param>
        public IControlPointEvents_EventProvider(object container) : 
                base() {
            // The cast fails here if the container does not implement IConnectionPointContainer.
            this.m_wkConnectionPointContainer = new System.WeakReference(((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container)));
        }
        
        /// <summary>
        /// Unadvises every sink still held and drops it with the connection point; Dispose runs
        /// this. What the source does not accept is dropped, as disposal must not throw.
        /// </summary>
        ~IControlPointEvents_EventProvider() {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint != null)) {
                    foreach (ESRI.ArcGIS.CadastralUI.IControlPointEvents_SinkHelper sinkHelper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    // The fields are cleared before the release, so they never point at a released
                    // object.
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
        /// Releases the connection point when the ESRI.ArcGIS.CadastralUI.IControlPointEvents_EventProvider object is destroyed.
        /// </summary>
        public void Dispose() {
            // The destructor is the Finalize method, so invoking it through reflection runs the
            // same cleanup now. SuppressFinalize then stops the collector from running it a second
            // time.
            typeof(IControlPointEvents_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
