/*
 * Wraps one call of the ManageMapServerCacheScales tool as an IGPProcess. Its three arguments are
 * kept in a fixed object array: input_service at 0, scales at 1 and out_job_url at 2. Both
 * constructors resolve the toolbox directory first. The two-argument constructor then fills slots
 * 0 and 1, so slot 2 stays null.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class ManageMapServerCacheScales : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ManageMapServerCacheScales()
        {
            m_gpParameters = new object[3];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ManageMapServerCacheScales(object input_service, object scales)
        {
            m_gpParameters = new object[3];
            m_ToolboxDirectory = ResolveDirectory();
            this.input_service = input_service;
            this.scales = scales;
        }

        public object input_service
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public object scales
        {
            // Untyped slot, so whatever object is given for the scales is stored as-is.
            get { return m_gpParameters[1]; }
            set { m_gpParameters[1] = value; }
        }

        public string out_job_url
        {
            // Returns null until slot 2 holds a string, since neither constructor sets it.
            get { return m_gpParameters[2] as string; }
            set { m_gpParameters[2] = value; }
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
            get { return "ManageMapServerCacheScales"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // Gives out the same array the properties write to, not a copy.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            // The config file name is the assembly's full file name with .config appended.
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                xmlDoc.XmlResolver = null;
                // Called with the resolver cleared, so external references in the file are not
                // fetched. A malformed file throws out of the constructor.
                xmlDoc.Load(filePath);
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                // Only the first match counts, and it must carry a directory attribute, or Value
                // is read on null.
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
