/*
 * Wraps one call of the ManageMapServerCacheTiles tool as an IGPProcess whose eight arguments sit
 * in a fixed object array. Each typed property reads and writes one index. The three-argument
 * constructor resolves the toolbox directory and fills slots 0 to 2: service, scales and
 * update_mode. Slots 3 to 7 stay null until set. ParameterInfo exposes the array directly.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class ManageMapServerCacheTiles : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ManageMapServerCacheTiles()
        {
            m_gpParameters = new object[8];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ManageMapServerCacheTiles(object input_service, object scales, string update_mode)
        {
            m_gpParameters = new object[8];
            m_ToolboxDirectory = ResolveDirectory();
            this.input_service = input_service;
            // scales is stored in slot 1, ahead of update_mode in slot 2, matching the property
            // indexes below.
            this.scales = scales;
            this.update_mode = update_mode;
        }

        public object input_service
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public object scales
        {
            get { return m_gpParameters[1]; }
            set { m_gpParameters[1] = value; }
        }

        public string update_mode
        {
            get { return m_gpParameters[2] as string; }
            set { m_gpParameters[2] = value; }
        }

        public int num_of_caching_service_instances
        {
            // Unboxes slot 3. Before any assignment this throws NullReferenceException, and a
            // non-int boxed value throws InvalidCastException.
            get { return (int)m_gpParameters[3]; }
            set { m_gpParameters[3] = value; }
        }

        public object area_of_interest
        {
            get { return m_gpParameters[4]; }
            set { m_gpParameters[4] = value; }
        }

        public object update_extent
        {
            get { return m_gpParameters[5]; }
            set { m_gpParameters[5] = value; }
        }

        public string wait_for_job_completion
        {
            // A string slot like the others, so null is returned while unset or when a non-string
            // is stored.
            get { return m_gpParameters[6] as string; }
            set { m_gpParameters[6] = value; }
        }

        public string out_job_url
        {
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
            get { return "ManageMapServerCacheTiles"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // Returns the live array rather than a copy.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            // The config path is the assembly location plus .config, e.g. Tools.dll.config for
            // Tools.dll.
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                // With the resolver cleared, Load does not fetch external DTDs or entities.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(filePath);
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                // Only the first toolbox element is used. It needs a directory attribute, or Value
                // is read on null.
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
