/*
 * Exposes four .NET events, OnJoinLinkAdded, OnJoin, OnStartJoining and OnEndJoining, over a
 * single COM connection point found on the container. Every add creates a sink helper, advises it,
 * and stores the cookie and the handler in the delegate field for that event, leaving the helper's
 * other fields unset. All four events share one sink list and one connection point. Init creates
 * them on the first add to any event, and removing the last sink of any event releases them. The
 * add and remove accessors, and the finalizer, run under a lock on the instance. Dispose runs the
 * finalizer body early.
 */
namespace ESRI.ArcGIS.CadastralUI {
    
    
    /// <summary>
    /// Provides a default implementation for the IParcelJoinEvents2_Event interface.
    /// </summary>
    internal sealed class IParcelJoinEvents2_EventProvider : ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_Event, System.IDisposable {
        
        /// <summary>
        /// This is a weak reference, so the provider does not keep the container alive. Init casts
        /// Target, so the container must still exist whenever Init runs.
        /// </summary>
        private System.WeakReference m_wkConnectionPointContainer;
        
        /// <summary>
        /// Holds sinks for all four events mixed together, with one entry per added handler. It is
        /// null until the first add and again after the last sink is removed.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// Shared by all four events. A null value means no sink is advised, and every add checks
        /// it before calling Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint = null;
            // These 16 bytes form the interface ID passed to FindConnectionPoint.
            System.Guid pIID = new System.Guid(new byte[] {
                        123,
                        54,
                        101,
                        15,
                        137,
                        163,
                        178,
                        70,
                        158,
                        5,
                        110,
                        26,
                        234,
                        82,
                        35,
                        168});
            ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(this.m_wkConnectionPointContainer.Target)).FindConnectionPoint(ref pIID, out pConnectionPoint);
            this.m_ConnectionPoint = pConnectionPoint;
            // A new, empty list is created with each Init, so nothing from an earlier released
            // connection point remains.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Adds or removes an IParcelJoinEvents2_OnJoinLinkAddedEventHandler delegate.
        /// </summary>
        public event ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_OnJoinLinkAddedEventHandler OnJoinLinkAdded {
            add {
                bool lockTaken = false;
                try {
                    // The lock is taken with a ref flag so that finally exits the monitor only
                    // when Enter actually acquired it, even if Init or Advise throws.
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    // Calling Init here makes the first add to any of the four events look up the
                    // connection point. It is looked up again after a full release.
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper sinkHelper = new ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper();
                    int pdwCookie = 0;
                    // Advise hands the sink to the COM source and returns the cookie that
                    // identifies it. If Advise throws, nothing is added to the list.
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    // Only this event's field is set. The remove accessors for the other events
                    // skip this sink because their own field on it stays null.
                    sinkHelper.m_OnJoinLinkAddedDelegate = value;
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
                        // The count is taken before the loop. It decides later whether the removed
                        // sink was the only one in the shared list.
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int index = 0; (index < count); index = (index + 1)) {
                            ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper sinkHelper = ((ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // The null check skips sinks that belong to the other three events.
                            // Equals then picks the first sink holding this handler, and any
                            // duplicates stay until they are removed separately.
                            if (((sinkHelper.m_OnJoinLinkAddedDelegate != null) 
                                        && sinkHelper.m_OnJoinLinkAddedDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // The count includes sinks for every event. For example, with one
                                // OnJoin sink and one OnJoinLinkAdded sink, count is 2, so
                                // removing the OnJoinLinkAdded sink keeps the connection point for
                                // OnJoin.
                                if ((count > 1)) {
                                    break;
                                }
                                else {
                                    // This branch runs only when the removed sink was the last one
                                    // of any event. The next add to any event then calls Init
                                    // again.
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
        /// Adds or removes an IParcelJoinEvents2_OnJoinEventHandler delegate.
        /// </summary>
        public event ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_OnJoinEventHandler OnJoin {
            add {
                bool lockTaken = false;
                try {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    // Any of the four events can trigger Init, because the connection point is
                    // shared.
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper sinkHelper = new ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    // This sink carries only the OnJoin handler.
                    sinkHelper.m_OnJoinDelegate = value;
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
                            ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper sinkHelper = ((ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Only sinks whose OnJoin field is set can match, so a handler added
                            // to another event is never removed through OnJoin.
                            if (((sinkHelper.m_OnJoinDelegate != null) 
                                        && sinkHelper.m_OnJoinDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                // For example, a single remaining sink gives a count of 1 and
                                // leads to the full release below, whichever event that sink
                                // served.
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
        /// Adds or removes an IParcelJoinEvents2_OnStartJoiningEventHandler delegate.
        /// </summary>
        public event ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_OnStartJoiningEventHandler OnStartJoining {
            add {
                bool lockTaken = false;
                try {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper sinkHelper = new ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    // The sink is advised before the handler is stored, and both steps happen
                    // under the lock.
                    sinkHelper.m_OnStartJoiningDelegate = value;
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
                            ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper sinkHelper = ((ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // If no sink holds this handler, the loop ends without change, and
                            // removing from an empty or released provider does nothing.
                            if (((sinkHelper.m_OnStartJoiningDelegate != null) 
                                        && sinkHelper.m_OnStartJoiningDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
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
        /// Adds or removes an IParcelJoinEvents2_OnEndJoiningEventHandler delegate.
        /// </summary>
        public event ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_OnEndJoiningEventHandler OnEndJoining {
            add {
                bool lockTaken = false;
                try {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if ((this.m_ConnectionPoint == null)) {
                        this.Init();
                    }
                    ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper sinkHelper = new ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper();
                    int pdwCookie = 0;
                    this.m_ConnectionPoint.Advise(sinkHelper, out pdwCookie);
                    sinkHelper.m_dwCookie = pdwCookie;
                    // Each added handler gets its own sink and cookie, even when the same delegate
                    // is added again.
                    sinkHelper.m_OnEndJoiningDelegate = value;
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
                            ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper sinkHelper = ((ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper)(this.m_aEventSinkHelpers[index]));
                            // Removing matches on this event's field only, and it takes the first
                            // match in the shared list.
                            if (((sinkHelper.m_OnEndJoiningDelegate != null) 
                                        && sinkHelper.m_OnEndJoiningDelegate.Equals(value))) {
                                this.m_aEventSinkHelpers.RemoveAt(index);
                                this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                                if ((count > 1)) {
                                    break;
                                }
                                else {
                                    // The shared connection point and list are dropped, which ends
                                    // every subscription of the four events at once. Only the last
                                    // sink reaches this branch.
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
        /// Initializes a new instance of the ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_EventProvider class.
        /// </summary>
        /// <param name="container">An ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2CoClass object.</param>
        public IParcelJoinEvents2_EventProvider(object container) : 
                base() {
            // The cast runs immediately, so a container without IConnectionPointContainer fails
            // here. The connection point itself is not looked up until the first add.
            this.m_wkConnectionPointContainer = new System.WeakReference(((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container)));
        }
        
        /// <summary>
        /// Unadvises every sink still held and drops it with the connection point; Dispose runs
        /// this. What the source does not accept is dropped, as disposal must not throw.
        /// </summary>
        ~IParcelJoinEvents2_EventProvider() {
            bool lockTaken = false;
            try {
                System.Threading.Monitor.Enter(this, ref lockTaken);
                if ((this.m_ConnectionPoint != null)) {
                    // The cookies of sinks from every event are unadvised in turn, one for each
                    // stored sink.
                    foreach (ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_SinkHelper sinkHelper in this.m_aEventSinkHelpers) {
                        this.m_ConnectionPoint.Unadvise(sinkHelper.m_dwCookie);
                    }
                    // The connection point is copied to a local and the fields are cleared before
                    // the release, so the fields never hold an object that has already been
                    // released.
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
        /// Releases the connection point when the ESRI.ArcGIS.CadastralUI.IParcelJoinEvents2_EventProvider object is destroyed.
        /// </summary>
        public void Dispose() {
            // The destructor is the Finalize method, so reflection runs the cleanup immediately.
            // SuppressFinalize then prevents the collector from running it again, although a
            // second run would find a null connection point and do nothing.
            typeof(IParcelJoinEvents2_EventProvider).GetMethod("Finalize", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
