/*
 * Wraps one call of the DeleteMapServerCache tool as an IGPProcess. Its three arguments are kept
 * in a fixed object array that the typed properties index and ParameterInfo exposes directly. Each
 * constructor allocates the array and resolves the toolbox directory first. The one-argument
 * constructor fills only slot 0.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class DeleteMapServerCache : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public DeleteMapServerCache()
        {
            m_gpParameters = new object[3];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public DeleteMapServerCache(object input_service)
        {
            m_gpParameters = new object[3];
            m_ToolboxDirectory = ResolveDirectory();
            this.input_service = input_service;
        }

        public object input_service
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public int num_of_caching_service_instances
        {
            // Unboxes slot 1, which neither constructor sets, so reading it before assigning it
            // throws NullReferenceException.
            get { return (int)m_gpParameters[1]; }
            set { m_gpParameters[1] = value; }
        }

        public string out_job_url
        {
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
            get { return "DeleteMapServerCache"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // Same array instance the properties use, so a write through either is visible through
            // the other.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            // If no config file sits beside the assembly, the literal default is returned
            // unchanged. A malformed file makes Load throw out of the constructor.
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(filePath);
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
