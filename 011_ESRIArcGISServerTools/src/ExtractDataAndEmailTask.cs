/*
 * Describes the ExtractDataAndEmailTask tool of "Server Tools.tbx" to the geoprocessor through
 * IGPProcess members, with its six parameters held by index in one object array. The five-argument
 * constructor fills indexes 0 to 4, and Sent at index 5 is set only through its property. The
 * toolbox directory comes from ResolveDirectory at construction and can be overridden later.
 */
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    public class ExtractDataAndEmailTask : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ExtractDataAndEmailTask()
        { 
            // Six slots, all null after this constructor, matching property indexes 0 to 5.
            m_gpParameters = new object[6]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ExtractDataAndEmailTask(object Layers_to_Clip, object Area_of_Interest, string Feature_Format, string Raster_Format, string To)
        {
            m_gpParameters = new object[6];
            // Resolved before the assignments below; the setters need only the array, which
            // already exists.
            m_ToolboxDirectory = ResolveDirectory();
            this.Layers_to_Clip = Layers_to_Clip;
            this.Area_of_Interest = Area_of_Interest;
            this.Feature_Format = Feature_Format;
            this.Raster_Format = Raster_Format;
            // To ends up at index 4; nothing here puts a value into index 5.
            this.To = To;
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
		public string To
		{			
			get {return m_gpParameters[4] as string;}
			set {m_gpParameters[4] = value;}
		}
		/// <summary>
		/// Reads back null both when unset and when the slot holds a non-string, because of the as
		/// cast.
		/// </summary>
		public string Sent
		{			
			get {return m_gpParameters[5] as string;}
			set {m_gpParameters[5] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "ExtractDataAndEmailTask"; }}
		public string Alias { get { return "server"; }}

        /// <summary>
        /// Exposes the internal array itself rather than a copy.
        /// </summary>
        public object[] ParameterInfo
        {
            get {return m_gpParameters;}
        }

  
        private string ResolveDirectory()
        {
            // Kept as the result when no config file or toolbox element is found.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";

            // Determine where the custom tbx is located, which could be different
            // from [toolbox] if all referenced files need to migrate with the tbx            
 
            // Get a full path of this assembly
            Assembly currentAssembly;
            // The assembly holding this class supplies the base path for the .config lookup.
            currentAssembly = Assembly.GetExecutingAssembly();

            // Need to get the .config file from the tbx
            string sConfigPath = currentAssembly.Location + ".config";

            // Create a config file object.  If you include it then read it
            FileInfo fileInfo = new FileInfo(sConfigPath);
            // Without the file there is nothing to parse, so the placeholder is returned.
            if (fileInfo.Exists)
            {
                XmlDocument xmlDoc = new XmlDocument();
                // A config file that is not well-formed XML makes Load throw, and the constructor
                // fails with it.
                xmlDoc.Load(sConfigPath);
                XmlNode node = xmlDoc.SelectSingleNode("configuration/toolbox");
                if (node != null)
                {
                     // Takes the directory attribute verbatim; an element without that attribute
                     // makes this line throw.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
