using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    /// <summary>
    /// Wraps SignOutFromPortal. The tool has a single parameter, so there is only one slot.
    /// </summary>
    public class SignOutFromPortal : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public SignOutFromPortal()
        { 
            // There is no argument constructor, because the only slot is out_results and it starts
            // null.
            m_gpParameters = new object[1]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

		public string out_results
		{
			// Returns null while the slot is empty or holds a non-string.
			get {return m_gpParameters[0] as string;}
			set {m_gpParameters[0] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "SignOutFromPortal"; }}
		public string Alias { get { return "server"; }}

        public object[] ParameterInfo
        {
            // Returns the one-element backing array itself.
            get {return m_gpParameters;}
        }

  
        /// <summary>
        /// Reads the config on every construction. Without an override, the placeholder is returned
        /// unchanged.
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
                     // Only the first configuration/toolbox node's directory attribute is used.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
