/*
 * Receives the COM calls of the data graph event interface and forwards each one to the matching
 * delegate if that delegate is set. The provider sets one delegate per helper and stores the
 * connection cookie in m_dwCookie.
 */
namespace ESRI.ArcGIS.CartoUI
{
    using System.Runtime.InteropServices;

    /// <summary>
    /// ClassInterface None exposes only the implemented event interface to COM, and FHidden hides
    /// the class in type-library browsers.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FHidden)]
    public sealed class IDataGraphTEvents_SinkHelper : ESRI.ArcGIS.Carto.IDataGraphTEvents
    {
        public IDataGraphTEvents_DataGraphTChangedEventHandler m_DataGraphTChangedDelegate;
        public IDataGraphTEvents_DataGraphTDataSourceEventReceivedEventHandler m_DataGraphTDataSourceEventReceivedDelegate;
        public IDataGraphTEvents_DataGraphTLoadingStatusEventHandler m_DataGraphTLoadingStatusDelegate;
        public int m_dwCookie;

        public void DataGraphTChanged(ESRI.ArcGIS.Carto.IDataGraphT A_1, string A_2)
        {
            if (this.m_DataGraphTChangedDelegate != null)
            {
                this.m_DataGraphTChangedDelegate(A_1, A_2);
            }
        }

        /// <summary>
        /// A_4 is passed by ref straight to the handler, so a value the handler sets returns to the
        /// COM caller. If no delegate is set, it comes back unchanged.
        /// </summary>
        public void DataGraphTDataSourceEventReceived(ESRI.ArcGIS.Carto.IDataGraphT A_1, int A_2, string A_3, ref bool A_4)
        {
            if (this.m_DataGraphTDataSourceEventReceivedDelegate != null)
            {
                this.m_DataGraphTDataSourceEventReceivedDelegate(A_1, A_2, A_3, ref A_4);
            }
        }

        public void DataGraphTLoadingStatus(ESRI.ArcGIS.Carto.IDataGraphT A_1, int A_2, string A_3, ref bool A_4)
        {
            if (this.m_DataGraphTLoadingStatusDelegate != null)
            {
                this.m_DataGraphTLoadingStatusDelegate(A_1, A_2, A_3, ref A_4);
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly, such as the event provider's add accessors, can
        /// create helpers. All delegates start null and the cookie starts at 0.
        /// </summary>
        internal IDataGraphTEvents_SinkHelper()
        {
            this.m_dwCookie = 0;
            this.m_DataGraphTChangedDelegate = null;
            this.m_DataGraphTDataSourceEventReceivedDelegate = null;
            this.m_DataGraphTLoadingStatusDelegate = null;
        }
    }
}
