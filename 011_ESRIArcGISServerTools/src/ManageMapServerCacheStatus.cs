/*
 * Wraps one call of the ManageMapServerCacheStatus tool as an IGPProcess, holding its eight
 * arguments in a fixed object array that the typed properties index. The two-argument constructor
 * resolves the toolbox directory and fills only input_service and manage_mode, slots 0 and 1.
 * Slots 2 to 7 stay null until set. ParameterInfo returns the array itself.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class ManageMapServerCacheStatus : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ManageMapServerCacheStatus()
        {
            // Eight slots, indices 0 to 7. A shorter array would make the higher setters throw
            // IndexOutOfRangeException.
            m_gpParameters = new object[8];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ManageMapServerCacheStatus(object input_service, string manage_mode)
        {
            m_gpParameters = new object[8];
            m_ToolboxDirectory = ResolveDirectory();
            this.input_service = input_service;
            this.manage_mode = manage_mode;
        }

        public object input_service
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public string manage_mode
        {
            get { return m_gpParameters[1] as string; }
            set { m_gpParameters[1] = value; }
        }

        public object scales
        {
            get { return m_gpParameters[2]; }
            set { m_gpParameters[2] = value; }
        }

        public int num_of_caching_service_instances
        {
            // Unboxes slot 3, which no constructor sets, so reading it before assigning it throws
            // NullReferenceException.
            get { return (int)m_gpParameters[3]; }
            set { m_gpParameters[3] = value; }
        }

        public object report_folder
        {
            get { return m_gpParameters[4]; }
            set { m_gpParameters[4] = value; }
        }

        public object area_of_interest
        {
            get { return m_gpParameters[5]; }
            set { m_gpParameters[5] = value; }
        }

        public object report_extent
        {
            get { return m_gpParameters[6]; }
            set { m_gpParameters[6] = value; }
        }

        public string output_folder
        {
            // Returns null while slot 7 is unset or holds a non-string.
            get { return m_gpParameters[7] as string; }
            set { m_gpParameters[7] = value; }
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
            get { return "ManageMapServerCacheStatus"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // Same array instance the properties use, so later writes show through it.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            // Looks for a file named like the assembly with .config appended, e.g.
            // Tools.dll.config.
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                // No resolver, so Load does not fetch external DTDs or entities.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(filePath);
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                // A missing toolbox element keeps the literal default. A present one without a
                // directory attribute makes the Value read throw.
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
