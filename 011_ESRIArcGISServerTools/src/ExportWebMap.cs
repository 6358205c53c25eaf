/*
 * Wraps the ExportWebMap tool of the "Server Tools.tbx" toolbox as an IGPProcess, keeping its five
 * parameters in one positional object array that each typed property reads and writes by a fixed
 * index. Each constructor first sizes that array and then resolves the toolbox directory,
 * optionally from a .config file beside the assembly. Only after that are any parameters assigned.
 */
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    public class ExportWebMap : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ExportWebMap()
        { 
            // Five slots match indexes 0 to 4 used by the properties below. With this constructor
            // every slot starts null.
            m_gpParameters = new object[5]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ExportWebMap(string Web_Map_as_JSON, object Output_File)
        {
            m_gpParameters = new object[5];
            m_ToolboxDirectory = ResolveDirectory();
            // These assignments must come after the array is created, because each setter writes
            // straight into it.
            this.Web_Map_as_JSON = Web_Map_as_JSON;
            this.Output_File = Output_File;
        }
        

		public string Web_Map_as_JSON
		{
			get {return m_gpParameters[0] as string;}
			set {m_gpParameters[0] = value;}
		}
		public object Output_File
		{			
			get {return m_gpParameters[1];}
			set {m_gpParameters[1] = value;}
		}
		/// <summary>
		/// No constructor takes Format, Layout_Templates_Folder or Layout_Template, so slots 2 to 4
		/// stay null unless these properties are set.
		/// </summary>
		public string Format
		{			
			get {return m_gpParameters[2] as string;}
			set {m_gpParameters[2] = value;}
		}
		public object Layout_Templates_Folder
		{			
			get {return m_gpParameters[3];}
			set {m_gpParameters[3] = value;}
		}
		public string Layout_Template
		{			
			get {return m_gpParameters[4] as string;}
			set {m_gpParameters[4] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "ExportWebMap"; }}
		public string Alias { get { return "server"; }}

        /// <summary>
        /// Returns the live array, not a copy, so values set through the properties later are
        /// visible through this same reference.
        /// </summary>
        public object[] ParameterInfo
        {
            get {return m_gpParameters;}
        }

  
        /// <summary>
        /// Returns the placeholder unless the .config file exists and has a configuration/toolbox
        /// element, in which case that element's directory attribute wins.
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
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
