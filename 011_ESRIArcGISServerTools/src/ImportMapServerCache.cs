/*
 * Wraps one call of the ImportMapServerCache tool as an IGPProcess. Its eleven arguments sit in a
 * fixed object array, and each typed property reads and writes one index of it. Both constructors
 * resolve the toolbox directory first. The two-argument constructor fills only slots 0 and 1,
 * leaving the dataset, package, scales, extent, overwrite and job-URL slots null. ParameterInfo
 * returns the live array.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class ImportMapServerCache : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ImportMapServerCache()
        {
            m_gpParameters = new object[11];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ImportMapServerCache(object input_service, string source_cache_type)
        {
            // Eleven slots, indices 0 to 10. A shorter array would make the setters for the higher
            // indexes throw IndexOutOfRangeException.
            m_gpParameters = new object[11];
            m_ToolboxDirectory = ResolveDirectory();
            this.input_service = input_service;
            this.source_cache_type = source_cache_type;
        }

        public object input_service
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public string source_cache_type
        {
            get { return m_gpParameters[1] as string; }
            set { m_gpParameters[1] = value; }
        }

        /// <summary>
        /// source_cache_dataset and source_tile_package are separate untyped slots, 2 and 3, and
        /// neither constructor sets them.
        /// </summary>
        public object source_cache_dataset
        {
            get { return m_gpParameters[2]; }
            set { m_gpParameters[2] = value; }
        }

        public object source_tile_package
        {
            get { return m_gpParameters[3]; }
            set { m_gpParameters[3] = value; }
        }

        public string upload_data_to_server
        {
            get { return m_gpParameters[4] as string; }
            set { m_gpParameters[4] = value; }
        }

        public object scales
        {
            get { return m_gpParameters[5]; }
            set { m_gpParameters[5] = value; }
        }

        public int num_of_caching_service_instances
        {
            // Unboxes slot 6. Reading it before any assignment throws NullReferenceException, and
            // a non-int boxed value throws InvalidCastException.
            get { return (int)m_gpParameters[6]; }
            set { m_gpParameters[6] = value; }
        }

        public object area_of_interest
        {
            get { return m_gpParameters[7]; }
            set { m_gpParameters[7] = value; }
        }

        public object import_extent
        {
            get { return m_gpParameters[8]; }
            set { m_gpParameters[8] = value; }
        }

        public string overwrite
        {
            // Returns null both while the slot is unset and when it holds a non-string.
            get { return m_gpParameters[9] as string; }
            set { m_gpParameters[9] = value; }
        }

        public string out_job_url
        {
            get { return m_gpParameters[10] as string; }
            set { m_gpParameters[10] = value; }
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
            get { return "ImportMapServerCache"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            // The config path is the assembly location with .config appended, e.g.
            // Tools.dll.config for Tools.dll.
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                xmlDoc.XmlResolver = null;
                // A malformed file makes Load throw, and that exception leaves the constructor.
                xmlDoc.Load(filePath);
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                // Only the first toolbox element under configuration is read. Its directory
                // attribute must exist, or Value is read on null.
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
