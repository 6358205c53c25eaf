/*
 * Presents the UploadServiceDefinition tool of "Server Tools.tbx" as an IGPProcess whose seventeen
 * parameters share one positional object array. The two-argument constructor sets only in_sd_file
 * and in_server at indexes 0 and 1. Indexes 2 to 16, including the out_-prefixed ones from 12 to
 * 16, are reachable only through their properties. Callers can therefore set optional values after
 * construction. Each instance resolves its toolbox directory on creation, from a .config file
 * beside the assembly when one names it.
 */
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    public class UploadServiceDefinition : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public UploadServiceDefinition()
        { 
            // Seventeen slots for indexes 0 to 16; the property indexes depend on this length, and
            // all slots start null.
            m_gpParameters = new object[17]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public UploadServiceDefinition(object in_sd_file, object in_server)
        {
            m_gpParameters = new object[17];
            // Runs before the two assignments below, and touches the disk each time an instance is
            // built.
            m_ToolboxDirectory = ResolveDirectory();
            this.in_sd_file = in_sd_file;
            // Slots 2 to 16 are still null after this point.
            this.in_server = in_server;
        }
        

		public object in_sd_file
		{
			get {return m_gpParameters[0];}
			set {m_gpParameters[0] = value;}
		}
		public object in_server
		{			
			get {return m_gpParameters[1];}
			set {m_gpParameters[1] = value;}
		}
		/// <summary>
		/// String-typed slots from 2 to 10 use as, so a null or non-string value reads back as
		/// null.
		/// </summary>
		public string in_service_name
		{			
			get {return m_gpParameters[2] as string;}
			set {m_gpParameters[2] = value;}
		}
		public string in_cluster
		{			
			get {return m_gpParameters[3] as string;}
			set {m_gpParameters[3] = value;}
		}
		/// <summary>
		/// in_folder_type and in_folder sit at adjacent indexes 4 and 5 and are set independently;
		/// nothing here links them.
		/// </summary>
		public string in_folder_type
		{			
			get {return m_gpParameters[4] as string;}
			set {m_gpParameters[4] = value;}
		}
		public string in_folder
		{			
			get {return m_gpParameters[5] as string;}
			set {m_gpParameters[5] = value;}
		}
		public string in_startupType
		{			
			get {return m_gpParameters[6] as string;}
			set {m_gpParameters[6] = value;}
		}
		public string in_override
		{			
			get {return m_gpParameters[7] as string;}
			set {m_gpParameters[7] = value;}
		}
		public string in_my_contents
		{			
			get {return m_gpParameters[8] as string;}
			set {m_gpParameters[8] = value;}
		}
		public string in_public
		{			
			get {return m_gpParameters[9] as string;}
			set {m_gpParameters[9] = value;}
		}
		public string in_organization
		{			
			get {return m_gpParameters[10] as string;}
			set {m_gpParameters[10] = value;}
		}
		/// <summary>
		/// in_groups is object-typed, so any value, for example a list of names, is stored and
		/// returned without conversion.
		/// </summary>
		public object in_groups
		{			
			get {return m_gpParameters[11];}
			set {m_gpParameters[11] = value;}
		}
		/// <summary>
		/// Indexes 12 to 16 carry the out_ prefix; no constructor writes to any of them.
		/// </summary>
		public string out_soap_svc_url
		{			
			get {return m_gpParameters[12] as string;}
			set {m_gpParameters[12] = value;}
		}
		public string out_rest_svc_url
		{			
			get {return m_gpParameters[13] as string;}
			set {m_gpParameters[13] = value;}
		}
		public string out_mapServiceItemID
		{			
			get {return m_gpParameters[14] as string;}
			set {m_gpParameters[14] = value;}
		}
		public string out_featServiceItemID
		{			
			get {return m_gpParameters[15] as string;}
			set {m_gpParameters[15] = value;}
		}
		/// <summary>
		/// The last slot, index 16, is object-typed and returned unconverted.
		/// </summary>
		public object out_cached_service
		{			
			get {return m_gpParameters[16];}
			set {m_gpParameters[16] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "UploadServiceDefinition"; }}
		public string Alias { get { return "server"; }}

        /// <summary>
        /// Exposes the array itself, so the seventeen elements always match the property values.
        /// </summary>
        public object[] ParameterInfo
        {
            get {return m_gpParameters;}
        }

  
        private string ResolveDirectory()
        {
            // Returned untouched when neither the config file nor its toolbox element is present.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";

            // Determine where the custom tbx is located, which could be different
            // from [toolbox] if all referenced files need to migrate with the tbx            
 
            // Get a full path of this assembly
            Assembly currentAssembly;
            // The executing assembly's location, with ".config" appended, names the file consulted
            // below.
            currentAssembly = Assembly.GetExecutingAssembly();

            // Need to get the .config file from the tbx
            string sConfigPath = currentAssembly.Location + ".config";

            // Create a config file object.  If you include it then read it
            FileInfo fileInfo = new FileInfo(sConfigPath);
            // Checking existence first means a missing file falls through to the placeholder
            // instead of throwing.
            if (fileInfo.Exists)
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.Load(sConfigPath);
                // Only the first configuration/toolbox element under the document root is
                // considered.
                XmlNode node = xmlDoc.SelectSingleNode("configuration/toolbox");
                if (node != null)
                {
                     // Reads the directory attribute; if it is absent, the indexer returns null
                     // and this line throws.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            // Either the placeholder or the configured directory, never a combination of the two.
            return sTbxLocation;
        }
    }
}
