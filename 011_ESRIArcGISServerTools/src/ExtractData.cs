/*
 * Presents the ExtractData tool of "Server Tools.tbx" through the IGPProcess members, storing all
 * seven parameters in a positional object array. The six-argument constructor fills every slot
 * except Custom_Spatial_Reference_Folder at index 5, which only its own property sets.
 * ToolboxDirectory is worked out once per instance by ResolveDirectory, and assigning the property
 * afterwards replaces that value.
 */
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    public class ExtractData : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ExtractData()
        { 
            // The property indexes 0 to 6 depend on this length. A property whose index reached
            // past it would throw IndexOutOfRangeException.
            m_gpParameters = new object[7]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ExtractData(object Layers_to_Clip, object Area_of_Interest, string Feature_Format, string Raster_Format, string Spatial_Reference, object Output_Zip_File)
        {
            m_gpParameters = new object[7];
            // Directory resolution checks the disk on each construction, before the arguments are
            // copied in.
            m_ToolboxDirectory = ResolveDirectory();
            this.Layers_to_Clip = Layers_to_Clip;
            this.Area_of_Interest = Area_of_Interest;
            this.Feature_Format = Feature_Format;
            this.Raster_Format = Raster_Format;
            this.Spatial_Reference = Spatial_Reference;
            this.Output_Zip_File = Output_Zip_File;
        }
        

		public object Layers_to_Clip
		{
			get {return m_gpParameters[0];}
			set {m_gpParameters[0] = value;}
		}
		public object Area_of_Interest
		{			
			get {return m_gpParameters[1];}
			set {m_gpParameters[1] = value;}
		}
		/// <summary>
		/// String getters use as, so a slot holding null or a non-string value reads back as null
		/// rather than throwing.
		/// </summary>
		public string Feature_Format
		{			
			get {return m_gpParameters[2] as string;}
			set {m_gpParameters[2] = value;}
		}
		public string Raster_Format
		{			
			get {return m_gpParameters[3] as string;}
			set {m_gpParameters[3] = value;}
		}
		public string Spatial_Reference
		{			
			get {return m_gpParameters[4] as string;}
			set {m_gpParameters[4] = value;}
		}
		/// <summary>
		/// Index 5 lies between Spatial_Reference and Output_Zip_File, so the constructor's
		/// argument order skips a slot here.
		/// </summary>
		public object Custom_Spatial_Reference_Folder
		{			
			get {return m_gpParameters[5];}
			set {m_gpParameters[5] = value;}
		}
		public object Output_Zip_File
		{			
			get {return m_gpParameters[6];}
			set {m_gpParameters[6] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "ExtractData"; }}
		public string Alias { get { return "server"; }}

        /// <summary>
        /// Hands out the same array the properties use, so writing to its elements changes what the
        /// properties return.
        /// </summary>
        public object[] ParameterInfo
        {
            get {return m_gpParameters;}
        }

  
        private string ResolveDirectory()
        {
            // Returned unchanged when the .config file or its toolbox element is absent.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";

            // Determine where the custom tbx is located, which could be different
            // from [toolbox] if all referenced files need to migrate with the tbx            
 
            // Get a full path of this assembly
            Assembly currentAssembly;
            // The config path is this assembly's location with ".config" appended, e.g. a library
            // at X\Tools.dll gives X\Tools.dll.config.
            currentAssembly = Assembly.GetExecutingAssembly();

            // Need to get the .config file from the tbx
            string sConfigPath = currentAssembly.Location + ".config";

            // Create a config file object.  If you include it then read it
            FileInfo fileInfo = new FileInfo(sConfigPath);
            if (fileInfo.Exists)
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.Load(sConfigPath);
                // Only the first match of configuration/toolbox is read, starting at the document
                // root.
                XmlNode node = xmlDoc.SelectSingleNode("configuration/toolbox");
                if (node != null)
                {
                     // If the element has no directory attribute, the indexer returns null and
                     // this line throws.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
