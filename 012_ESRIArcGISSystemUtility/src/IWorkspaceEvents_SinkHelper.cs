using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
      /// <summary>
      /// Receives workspace events from the COM source and forwards each one to the delegate stored for
      /// it; ClassInterface None exposes only the event interface.
      /// </summary>
      [ClassInterface(ClassInterfaceType.None)]
      [TypeLibType(TypeLibTypeFlags.FHidden)]
      public sealed class IWorkspaceEvents_SinkHelper: ESRI.ArcGIS.Geodatabase.IWorkspaceEvents
      {
        public IWorkspaceEvents_OnCreateDatasetEventHandler m_OnCreateDatasetDelegate;
        public IWorkspaceEvents_OnDeleteDatasetEventHandler m_OnDeleteDatasetDelegate;
        public int m_dwCookie;

        public void OnCreateDataset(ESRI.ArcGIS.Geodatabase.IDataset Dataset)
        {
            if (m_OnCreateDatasetDelegate != null)
            {m_OnCreateDatasetDelegate(Dataset);return ;}

        }
        public void OnDeleteDataset(ESRI.ArcGIS.Geodatabase.IDataset Dataset)
        {
            if (m_OnDeleteDatasetDelegate != null)
            {m_OnDeleteDatasetDelegate(Dataset);return ;}

        }
        internal IWorkspaceEvents_SinkHelper()
        {
          m_dwCookie = 0;
          m_OnCreateDatasetDelegate = null;
          m_OnDeleteDatasetDelegate = null;
        }
    }
}
