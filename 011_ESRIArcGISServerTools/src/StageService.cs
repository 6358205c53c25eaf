using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    /// <summary>
    /// Wraps StageService. Slot 0 is the draft input and slot 1 the definition file path.
    /// </summary>
    public class StageService : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public StageService()
        { 
            // Two slots for the two tool parameters. The parameterless constructor leaves both
            // null.
            m_gpParameters = new object[2]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public StageService(object in_service_definition_draft, object out_service_definition)
        {
            m_gpParameters = new object[2];
            m_ToolboxDirectory = ResolveDirectory();
            this.in_service_definition_draft = in_service_definition_draft;
            // Goes through the property, so the value lands in slot 1.
            this.out_service_definition = out_service_definition;
        }
        

		public object in_service_definition_draft
		{
			get {return m_gpParameters[0];}
			set {m_gpParameters[0] = value;}
		}
		public object out_service_definition
		{			
			get {return m_gpParameters[1];}
			set {m_gpParameters[1] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "StageService"; }}
		public string Alias { get { return "server"; }}

        public object[] ParameterInfo
        {
            // Returns the live array. Setting a property afterwards changes what holders of this
            // reference see.
            get {return m_gpParameters;}
        }

  
        /// <summary>
        /// Invoked from both constructors, so each new instance re-reads the config file.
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
                     // Only the first configuration/toolbox node's directory attribute is read. If
                     // there is none, the placeholder is kept.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
