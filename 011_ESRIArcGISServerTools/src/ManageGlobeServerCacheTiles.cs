/*
 * Wraps the ManageGlobeServerCacheTiles tool of "Server Tools.tbx" as an IGPProcess with eight
 * parameters kept by index in one object array. The three-argument constructor sets service,
 * in_layers and update_mode at indexes 0 to 2. Indexes 3 to 7 are filled only through their
 * properties. Construction always resolves the toolbox directory first, reading an optional
 * .config file beside the assembly.
 */
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    public class ManageGlobeServerCacheTiles : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ManageGlobeServerCacheTiles()
        { 
            // Eight slots, one for each property index from 0 to 7; all are null after this
            // constructor.
            m_gpParameters = new object[8]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ManageGlobeServerCacheTiles(object service, object in_layers, string update_mode)
        {
            m_gpParameters = new object[8];
            m_ToolboxDirectory = ResolveDirectory();
            this.service = service;
            this.in_layers = in_layers;
            // Indexes 3 to 7 remain null after this, including the int slot at 3.
            this.update_mode = update_mode;
        }
        

		public object service
		{
			get {return m_gpParameters[0];}
			set {m_gpParameters[0] = value;}
		}
		public object in_layers
		{			
			get {return m_gpParameters[1];}
			set {m_gpParameters[1] = value;}
		}
		public string update_mode
		{			
			get {return m_gpParameters[2] as string;}
			set {m_gpParameters[2] = value;}
		}
		/// <summary>
		/// The getter unboxes with an int cast, so reading it before assignment fails on null. A
		/// slot holding another boxed type, such as a long, throws InvalidCastException.
		/// </summary>
		public int num_of_caching_service_instances
		{			
			get {return (int)m_gpParameters[3];}
			set {m_gpParameters[3] = value;}
		}
		public object area_of_interest
		{			
			get {return m_gpParameters[4];}
			set {m_gpParameters[4] = value;}
		}
		/// <summary>
		/// A string even though its name suggests a flag; the getter returns null for any
		/// non-string value.
		/// </summary>
		public string ignore_status
		{			
			get {return m_gpParameters[5] as string;}
			set {m_gpParameters[5] = value;}
		}
		public object update_extent
		{			
			get {return m_gpParameters[6];}
			set {m_gpParameters[6] = value;}
		}
		/// <summary>
		/// Index 7 is the last slot; no constructor writes it.
		/// </summary>
		public string out_service_url
		{			
			get {return m_gpParameters[7] as string;}
			set {m_gpParameters[7] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "ManageGlobeServerCacheTiles"; }}
		public string Alias { get { return "server"; }}

        /// <summary>
        /// Gives out the internal array, not a copy.
        /// </summary>
        public object[] ParameterInfo
        {
            get {return m_gpParameters;}
        }

  
        private string ResolveDirectory()
        {
            // Used as-is when no config file or toolbox element exists.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";

            // Determine where the custom tbx is located, which could be different
            // from [toolbox] if all referenced files need to migrate with the tbx            
 
            // Get a full path of this assembly
            Assembly currentAssembly;
            // The executing assembly's path determines which .config file is consulted.
            currentAssembly = Assembly.GetExecutingAssembly();

            // Need to get the .config file from the tbx
            string sConfigPath = currentAssembly.Location + ".config";

            // Create a config file object.  If you include it then read it
            FileInfo fileInfo = new FileInfo(sConfigPath);
            // A missing file skips parsing entirely and keeps the placeholder.
            if (fileInfo.Exists)
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.Load(sConfigPath);
                XmlNode node = xmlDoc.SelectSingleNode("configuration/toolbox");
                if (node != null)
                {
                     // Requires a directory attribute on the toolbox element; without it the
                     // indexer yields null and this throws.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
