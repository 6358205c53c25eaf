using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    /// <summary>
    /// Wraps ConvertMapServerCacheStorageFormat. Slots are service, instance count and job URL.
    /// </summary>
    public class ConvertMapServerCacheStorageFormat : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ConvertMapServerCacheStorageFormat()
        { 
            // Three slots for three tool parameters. Only slot 0 is filled by the argument
            // constructor.
            m_gpParameters = new object[3]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ConvertMapServerCacheStorageFormat(object input_service)
        {
            m_gpParameters = new object[3];
            m_ToolboxDirectory = ResolveDirectory();
            this.input_service = input_service;
        }
        

		public object input_service
		{
			get {return m_gpParameters[0];}
			set {m_gpParameters[0] = value;}
		}
		public int num_of_caching_service_instances
		{			
			// Unboxes slot 1. This throws while the slot is still null, so set a value before
			// reading it.
			get {return (int)m_gpParameters[1];}
			set {m_gpParameters[1] = value;}
		}
		public string out_job_url
		{			
			// Null until a string has been placed in slot 2.
			get {return m_gpParameters[2] as string;}
			set {m_gpParameters[2] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "ConvertMapServerCacheStorageFormat"; }}
		public string Alias { get { return "server"; }}

        public object[] ParameterInfo
        {
            // Hands out the backing array directly.
            get {return m_gpParameters;}
        }

  
        /// <summary>
        /// Each instance re-reads the config. If it is absent, the placeholder is kept.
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
                     // Only the first matching node's directory attribute is used.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
