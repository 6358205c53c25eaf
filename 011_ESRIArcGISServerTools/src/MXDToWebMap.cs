/*
 * Wraps one call of the MXDToWebMap tool as an IGPProcess whose thirteen arguments sit in one
 * fixed object array. Most properties are strings read back with an as-string cast;
 * Input_map_document, Layers_to_be_published, Groups and Password are untyped slots. The
 * five-argument constructor resolves the toolbox directory and fills slots 0, 1, 2, 3 and 5,
 * skipping slot 4. ParameterInfo returns the array itself.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class MXDToWebMap : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public MXDToWebMap()
        {
            // Thirteen slots, indices 0 to 12, one per parameter property in order.
            m_gpParameters = new object[13];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public MXDToWebMap(object Input_map_document, string Web_map_name, string Summary, string Tags, string Basemap)
        {
            m_gpParameters = new object[13];
            m_ToolboxDirectory = ResolveDirectory();
            this.Input_map_document = Input_map_document;
            this.Web_map_name = Web_map_name;
            this.Summary = Summary;
            // Basemap is index 5, so after this constructor the slot between Tags and Basemap,
            // Layers_to_be_published at index 4, is still null.
            this.Tags = Tags;
            this.Basemap = Basemap;
        }

        public object Input_map_document
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public string Web_map_name
        {
            // A string property returns null while its slot is unset or holds a non-string value.
            get { return m_gpParameters[1] as string; }
            set { m_gpParameters[1] = value; }
        }

        public string Summary
        {
            get { return m_gpParameters[2] as string; }
            set { m_gpParameters[2] = value; }
        }

        public string Tags
        {
            get { return m_gpParameters[3] as string; }
            set { m_gpParameters[3] = value; }
        }

        public object Layers_to_be_published
        {
            get { return m_gpParameters[4]; }
            set { m_gpParameters[4] = value; }
        }

        public string Basemap
        {
            get { return m_gpParameters[5] as string; }
            set { m_gpParameters[5] = value; }
        }

        public string Online_folder_name
        {
            get { return m_gpParameters[6] as string; }
            set { m_gpParameters[6] = value; }
        }

        public string Web_map_URL
        {
            get { return m_gpParameters[7] as string; }
            set { m_gpParameters[7] = value; }
        }

        public string Within_Organization
        {
            get { return m_gpParameters[8] as string; }
            set { m_gpParameters[8] = value; }
        }

        public string Everyone
        {
            get { return m_gpParameters[9] as string; }
            set { m_gpParameters[9] = value; }
        }

        public object Groups
        {
            get { return m_gpParameters[10]; }
            set { m_gpParameters[10] = value; }
        }

        public string Username
        {
            get { return m_gpParameters[11] as string; }
            set { m_gpParameters[11] = value; }
        }

        /// <summary>
        /// Untyped slot, so any object assigned is stored and exposed through ParameterInfo without
        /// conversion.
        /// </summary>
        public object Password
        {
            get { return m_gpParameters[12]; }
            set { m_gpParameters[12] = value; }
        }

        public string ToolboxDirectory
        {
            get { return m_ToolboxDirectory; }
            set { m_ToolboxDirectory = value; }
        }

        public string ToolboxName
        {
            get { return "Server Tools.tbx"; }
        }

        public string ToolName
        {
            get { return "MXDToWebMap"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // Returns the live array, so writes through the properties remain visible to any
            // holder of this reference.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            // Checks for the assembly's full file name plus .config, e.g. Tools.dll.config beside
            // Tools.dll.
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                // Load does not fetch external DTDs or entities because the resolver is cleared.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(filePath);
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                // With no toolbox element the literal default is kept. An element without a
                // directory attribute makes the Value read throw.
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
