/*
 * Receives raster cleanup event calls through IRasterCleanupEvents and passes each one to its own
 * delegate field. Callers fill in these fields to subscribe, and an event whose delegate is null
 * is dropped.
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcScan
{
      [ClassInterface(ClassInterfaceType.None)]
      [TypeLibType(TypeLibTypeFlags.FHidden)]
      public sealed class IRasterCleanupEvents_SinkHelper: IRasterCleanupEvents
      {
        public IRasterCleanupEvents_OnStartRasterCleanupEventHandler m_OnStartRasterCleanupDelegate;
        public IRasterCleanupEvents_OnStopRasterCleanupEventHandler m_OnStopRasterCleanupDelegate;
        public IRasterCleanupEvents_OnRasterChangedEventHandler m_OnRasterChangedDelegate;
        /// <summary>
        /// m_dwCookie starts at 0, and nothing else in this class reads or writes it.
        /// </summary>
        public int m_dwCookie;

        public void OnStartRasterCleanup()
        {
            if (m_OnStartRasterCleanupDelegate != null)
            {m_OnStartRasterCleanupDelegate();return ;}

        }
        public void OnStopRasterCleanup(bool A_1)
        {
            if (m_OnStopRasterCleanupDelegate != null)
            {m_OnStopRasterCleanupDelegate(A_1);return ;}

        }
        public void OnRasterChanged(ESRI.ArcGIS.Geometry.IEnvelope A_1)
        {
            if (m_OnRasterChangedDelegate != null)
            {m_OnRasterChangedDelegate(A_1);return ;}

        }
        /// <summary>
        /// Only code in this assembly can create the helper. It starts with no delegates, so every
        /// event is ignored until one is assigned.
        /// </summary>
        internal IRasterCleanupEvents_SinkHelper()
        {
          m_dwCookie = 0;
          m_OnStartRasterCleanupDelegate = null;
          m_OnStopRasterCleanupDelegate = null;
          m_OnRasterChangedDelegate = null;
        }
    }
}
