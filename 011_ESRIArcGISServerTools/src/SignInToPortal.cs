using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    /// <summary>
    /// Wraps SignInToPortal. Slots are username, password, portal URL and result, in tool order.
    /// </summary>
    public class SignInToPortal : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public SignInToPortal()
        { 
            // Four slots, one per tool parameter. Keep the indexes aligned with the tool.
            m_gpParameters = new object[4]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public SignInToPortal(string username, object password, string portal_url)
        {
            m_gpParameters = new object[4];
            m_ToolboxDirectory = ResolveDirectory();
            this.username = username;
            // The password is typed object, not string, so any value passes through to slot 1
            // unchanged.
            this.password = password;
            this.portal_url = portal_url;
        }
        

		public string username
		{
			get {return m_gpParameters[0] as string;}
			set {m_gpParameters[0] = value;}
		}
		public object password
		{			
			get {return m_gpParameters[1];}
			set {m_gpParameters[1] = value;}
		}
		public string portal_url
		{			
			get {return m_gpParameters[2] as string;}
			set {m_gpParameters[2] = value;}
		}
		public string out_results
		{			
			get {return m_gpParameters[3] as string;}
			// Slot 3 is not set by the constructor. Reading it before it has a value gives null.
			set {m_gpParameters[3] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "SignInToPortal"; }}
		public string Alias { get { return "server"; }}

        public object[] ParameterInfo
        {
            // Exposes the array holding the password itself, not a copy.
            get {return m_gpParameters;}
        }

  
        /// <summary>
        /// Called per instance. With no override, the placeholder string comes back unchanged.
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
                     // Uses the first matching node only.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
