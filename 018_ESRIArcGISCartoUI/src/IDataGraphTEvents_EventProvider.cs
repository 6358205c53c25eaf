/*
 * Bridges the COM connection-point events of a data graph source to three .NET events. The source
 * is held only weakly, and the connection point is looked up lazily by the first add on any event.
 * Each add creates its own IDataGraphTEvents_SinkHelper, advises it on the shared connection point
 * and keeps it in one list shared by all three events. Each remove unadvises the first helper
 * whose delegate matches. Once the last helper is gone, the connection point is released and the
 * list cleared, so a later add starts over with Init. Every accessor locks on this, serializing
 * all six against one another.
 */
namespace ESRI.ArcGIS.CartoUI
{
    using System;
    using System.Collections;
    using System.Runtime.InteropServices;
    using System.Runtime.InteropServices.ComTypes;

    internal sealed partial class IDataGraphTEvents_EventProvider : IDataGraphTEvents_Event, IDisposable
    {
        /// <summary>
        /// Weak, so this provider does not keep the event source alive.
        /// </summary>
        private WeakReference m_wkConnectionPointContainer;
        /// <summary>
        /// Holds the sink helpers of all three events together. It is null before the first add and
        /// after the last remove.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        /// <summary>
        /// Shared by the three events, and set to null whenever the list becomes empty.
        /// </summary>
        private IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Called only from an add accessor while the lock is held, and only when m_ConnectionPoint
        /// is null.
        /// </summary>
        private void Init()
        {
            IConnectionPoint ppCP = null;
            // The outgoing interface identifier that FindConnectionPoint matches against the
            // container's connection points.
            Guid riid = new Guid(new byte[] { 0x2c, 0x8d, 0x6d, 0xcd, 210, 0x5f, 0x62, 0x49, 0xba, 4, 0xbb, 0x38, 0x39, 0x34, 0xef, 200 });
            ((IConnectionPointContainer) this.m_wkConnectionPointContainer.Target).FindConnectionPoint(ref riid, out ppCP);
            this.m_ConnectionPoint = ppCP;
            // A fresh list is created each time Init runs, so helpers from before a full release
            // are never reused.
            this.m_aEventSinkHelpers = new ArrayList();
        }

        public event IDataGraphTEvents_DataGraphTChangedEventHandler DataGraphTChanged
        {
            add
            {
                bool lockTaken = false;
                try
                {
                    // Passing lockTaken by ref lets the finally block release the monitor only if
                    // it was actually acquired.
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    IDataGraphTEvents_SinkHelper helper = new IDataGraphTEvents_SinkHelper();
                    int dwCookie = 0;
                    // Each subscription gets its own Advise and cookie, so one delegate added
                    // twice holds two COM connections and needs two removes.
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    // The cookie is kept on the helper because Unadvise in the remove accessor
                    // needs it.
                    helper.m_dwCookie = dwCookie;
                    helper.m_DataGraphTChangedDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    if (lockTaken)
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
            remove
            {
                bool lockTaken = false;
                try
                {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    // A remove before any add, or after everything was released, finds a null list
                    // and does nothing.
                    if (this.m_aEventSinkHelpers != null)
                    {
                        // The count is read before RemoveAt, so a count of 1 below means the list
                        // has just become empty.
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            IDataGraphTEvents_SinkHelper helper = (IDataGraphTEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                            // Only the slot for this event is compared. Helpers made for the other
                            // two events have it null and are skipped, and a delegate that was
                            // never added matches nothing.
                            if (((helper.m_DataGraphTChangedDelegate != null) && helper.m_DataGraphTChangedDelegate.Equals(value)) != false)
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                // The count covers all three events. With one DataGraphTChanged
                                // and one DataGraphTLoadingStatus subscription, count is 2, so
                                // removing one keeps the connection point alive.
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                // Stops after the first match, so one remove undoes exactly one
                                // add.
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    if (lockTaken)
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
        }

        public event IDataGraphTEvents_DataGraphTDataSourceEventReceivedEventHandler DataGraphTDataSourceEventReceived
        {
            add
            {
                bool lockTaken = false;
                try
                {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    IDataGraphTEvents_SinkHelper helper = new IDataGraphTEvents_SinkHelper();
                    int dwCookie = 0;
                    // Same sequence as the DataGraphTChanged add, but the delegate goes into the
                    // data-source slot of the new helper.
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_DataGraphTDataSourceEventReceivedDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    if (lockTaken)
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
            remove
            {
                bool lockTaken = false;
                try
                {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            IDataGraphTEvents_SinkHelper helper = (IDataGraphTEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                            // Compares only the data-source slot, so a DataGraphTChanged helper
                            // holding the same delegate object is left in place.
                            if (((helper.m_DataGraphTDataSourceEventReceivedDelegate != null) && helper.m_DataGraphTDataSourceEventReceivedDelegate.Equals(value)) != false)
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if (count <= 1)
                                {
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    if (lockTaken)
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
        }

        public event IDataGraphTEvents_DataGraphTLoadingStatusEventHandler DataGraphTLoadingStatus
        {
            add
            {
                bool lockTaken = false;
                try
                {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if (this.m_ConnectionPoint == null)
                    {
                        this.Init();
                    }
                    IDataGraphTEvents_SinkHelper helper = new IDataGraphTEvents_SinkHelper();
                    int dwCookie = 0;
                    // Like the other adds, this shares the connection point that the first add on
                    // any event created.
                    this.m_ConnectionPoint.Advise(helper, out dwCookie);
                    helper.m_dwCookie = dwCookie;
                    helper.m_DataGraphTLoadingStatusDelegate = value;
                    this.m_aEventSinkHelpers.Add(helper);
                }
                finally
                {
                    if (lockTaken)
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
            remove
            {
                bool lockTaken = false;
                try
                {
                    System.Threading.Monitor.Enter(this, ref lockTaken);
                    if (this.m_aEventSinkHelpers != null)
                    {
                        int count = this.m_aEventSinkHelpers.Count;
                        for (int i = 0; i < count; i++)
                        {
                            IDataGraphTEvents_SinkHelper helper = (IDataGraphTEvents_SinkHelper) this.m_aEventSinkHelpers[i];
                            if (((helper.m_DataGraphTLoadingStatusDelegate != null) && helper.m_DataGraphTLoadingStatusDelegate.Equals(value)) != false)
                            {
                                this.m_aEventSinkHelpers.RemoveAt(i);
                                this.m_ConnectionPoint.Unadvise(helper.m_dwCookie);
                                if (count <= 1)
                                {
                                    // Reached only when this removal empties the shared list.
                                    // After it, the next add on any of the three events runs Init
                                    // again.
                                    Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                    this.m_ConnectionPoint = null;
                                    this.m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                        }
                    }
                }
                finally
                {
                    if (lockTaken)
                    {
                        System.Threading.Monitor.Exit(this);
                    }
                }
            }
        }

        /// <summary>
        /// The argument must implement IConnectionPointContainer. Otherwise the cast throws here, not at the
        /// first subscription.
        /// </summary>
        public IDataGraphTEvents_EventProvider(object connectionPointContainer)
        {
            // The cast checks the argument up front, and trackResurrection false drops the
            // reference once the container is finalized.
            this.m_wkConnectionPointContainer = new WeakReference((IConnectionPointContainer) connectionPointContainer, false);
        }

        public void Dispose()
        {
            this.ReleaseEventSinks();
            // Removes this object from finalization once ReleaseEventSinks has run.
            GC.SuppressFinalize(this);
        }
    }
}
