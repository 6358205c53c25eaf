using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
      /// <summary>
      /// Receives version events from the COM source and forwards each one to the delegate stored for
      /// it; ClassInterface None exposes only the event interface.
      /// </summary>
      [ClassInterface(ClassInterfaceType.None)]
      [TypeLibType(TypeLibTypeFlags.FHidden)]
      public sealed class IVersionEvents_SinkHelper: ESRI.ArcGIS.Geodatabase.IVersionEvents
      {
        public IVersionEvents_OnRefreshVersionEventHandler m_OnRefreshVersionDelegate;
        public IVersionEvents_OnConflictsDetectedEventHandler m_OnConflictsDetectedDelegate;
        public int m_dwCookie;

        public void OnRefreshVersion()
        {
            if (m_OnRefreshVersionDelegate != null)
            {m_OnRefreshVersionDelegate();return ;}

        }
        public void OnConflictsDetected(ref bool conflictsRemoved, ref bool errorOccurred, ref string errorString)
        {
            if (m_OnConflictsDetectedDelegate != null)
            {m_OnConflictsDetectedDelegate(ref conflictsRemoved, ref errorOccurred, ref errorString);return ;}

        }
        internal IVersionEvents_SinkHelper()
        {
          m_dwCookie = 0;
          m_OnRefreshVersionDelegate = null;
          m_OnConflictsDetectedDelegate = null;
        }
    }
}
