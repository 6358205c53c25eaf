/*
 * Wraps one call of the UpgradeMapServerCacheStorageFormat tool as an IGPProcess. Its three
 * arguments live in a fixed object array: input_service at 0, num_of_caching_service_instances at
 * 1 and out_job_url at 2. Both constructors resolve the toolbox directory first, and the
 * one-argument constructor then fills only slot 0.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class UpgradeMapServerCacheStorageFormat : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public UpgradeMapServerCacheStorageFormat()
        {
            m_gpParameters = new object[3];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public UpgradeMapServerCacheStorageFormat(object input_service)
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
            // Returns null while slot 2 is unset or holds a non-string.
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
            get { return "UpgradeMapServerCacheStorageFormat"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // The geoprocessor reads arguments from this same array, so each index must match its
            // property.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            // If no config file exists beside the assembly, the literal default is returned
            // without parsing.
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                // No resolver, so external DTDs or entities referenced by the file are not
                // fetched. A malformed file throws from Load.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(filePath);
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                // If the toolbox element exists but lacks a directory attribute, the Value read
                // throws NullReferenceException out of the constructor.
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
