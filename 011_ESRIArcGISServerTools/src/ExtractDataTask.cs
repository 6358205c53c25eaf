/*
 * Models the ExtractDataTask tool of "Server Tools.tbx" as an IGPProcess whose five parameters
 * live at fixed indexes of one object array shared by all the typed properties. Both constructors
 * size the array and resolve the toolbox directory first. The five-argument form then fills every
 * slot, so no parameter is left null unless a null is passed.
 */
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    public class ExtractDataTask : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ExtractDataTask()
        { 
            // Slots 0 to 4 start null here until each property is assigned.
            m_gpParameters = new object[5]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ExtractDataTask(object Layers_to_Clip, object Area_of_Interest, string Feature_Format, string Raster_Format, object Output_Zip_File)
        {
            m_gpParameters = new object[5];
            // Reads the .config file, if any, on each construction, before the arguments are
            // stored.
            m_ToolboxDirectory = ResolveDirectory();
            this.Layers_to_Clip = Layers_to_Clip;
            this.Area_of_Interest = Area_of_Interest;
            this.Feature_Format = Feature_Format;
            this.Raster_Format = Raster_Format;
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
		/// Feature_Format and Raster_Format use as, so any non-string stored in slots 2 or 3 reads
		/// back as null.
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
		/// <summary>
		/// Typed as object, so whatever value is assigned is stored and returned without
		/// conversion.
		/// </summary>
		public object Output_Zip_File
		{			
			get {return m_gpParameters[4];}
			set {m_gpParameters[4] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "ExtractDataTask"; }}
		public string Alias { get { return "server"; }}

        /// <summary>
        /// Returns the same array the properties write to, so its contents always mirror the
        /// current property values.
        /// </summary>
        public object[] ParameterInfo
        {
            get {return m_gpParameters;}
        }

  
        private string ResolveDirectory()
        {
            // The result when the config file or its configuration/toolbox element is missing.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";

            // Determine where the custom tbx is located, which could be different
            // from [toolbox] if all referenced files need to migrate with the tbx            
 
            // Get a full path of this assembly
            Assembly currentAssembly;
            // Location of the executing assembly is the base for the .config path, e.g.
            // X\Tools.dll becomes X\Tools.dll.config.
            currentAssembly = Assembly.GetExecutingAssembly();

            // Need to get the .config file from the tbx
            string sConfigPath = currentAssembly.Location + ".config";

            // Create a config file object.  If you include it then read it
            FileInfo fileInfo = new FileInfo(sConfigPath);
            // The file's existence is checked before Load, so a missing file leaves the
            // placeholder in place instead of throwing.
            if (fileInfo.Exists)
            {
                XmlDocument xmlDoc = new XmlDocument();
                xmlDoc.Load(sConfigPath);
                XmlNode node = xmlDoc.SelectSingleNode("configuration/toolbox");
                if (node != null)
                {
                     // Replaces the placeholder with the directory attribute, which must be
                     // present or this line throws.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
