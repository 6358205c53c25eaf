using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    /// <summary>
    /// Wraps the DeleteGlobeServerCache tool as a process object. Each property reads and writes
    /// one slot of m_gpParameters, so the slot index must match the tool's parameter position.
    /// </summary>
    public class DeleteGlobeServerCache : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public DeleteGlobeServerCache()
        { 
            // The array length is the tool's parameter count (three here). Changing it without
            // changing the tool would shift or drop arguments.
            m_gpParameters = new object[3]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public DeleteGlobeServerCache(object service, object Layer)
        {
            m_gpParameters = new object[3];
            m_ToolboxDirectory = ResolveDirectory();
            // Both constructor arguments go through the properties, so they land in slots 0 and 1.
            // Slot 2 stays null.
            this.service = service;
            this.Layer = Layer;
        }
        

		public object service
		{
			get {return m_gpParameters[0];}
			set {m_gpParameters[0] = value;}
		}
		public object Layer
		{			
			get {return m_gpParameters[1];}
			set {m_gpParameters[1] = value;}
		}
		public string out_service_url
		{			
			// The "as" cast returns null rather than throwing when the slot holds a non-string or
			// nothing.
			get {return m_gpParameters[2] as string;}
			set {m_gpParameters[2] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "DeleteGlobeServerCache"; }}
		public string Alias { get { return "server"; }}

        public object[] ParameterInfo
        {
            // This returns the live array, not a copy, so property sets made after this call are
            // still seen through it.
            get {return m_gpParameters;}
        }

  
        /// <summary>
        /// Runs once per construction and reads the config file each time. The result can later be
        /// replaced through ToolboxDirectory.
        /// </summary>
        private string ResolveDirectory()
        {
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";

            // Determine where the custom tbx is located, which could be different
            // from [toolbox] if all referenced files need to migrate with the tbx            
 
            // Get a full path of this assembly
            Assembly currentAssembly;
            currentAssembly = Assembly.GetExecutingAssembly();

            // Need to get the .config file from the tbx
            string sConfigPath = currentAssembly.Location + ".config";

            // Create a config file object.  If you include it then read it
            FileInfo fileInfo = new FileInfo(sConfigPath);
            if (fileInfo.Exists)
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.Load(sConfigPath);
                XmlNode node = xmlDoc.SelectSingleNode("configuration/toolbox");
                if (node != null)
                {
                     // Only the first configuration/toolbox node is used. Without a config file or
                     // that node, the placeholder above is returned unchanged.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
