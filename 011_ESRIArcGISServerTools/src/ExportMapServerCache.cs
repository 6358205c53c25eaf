/*
 * Wraps one call of the ExportMapServerCache tool as an IGPProcess whose eleven arguments sit in
 * one fixed object array. Each typed property maps to one index, and ParameterInfo hands that
 * array itself to the caller. Both constructors resolve the toolbox directory from the optional
 * config file before any argument is stored. The six-argument constructor fills slots 0 to 5 and
 * leaves slots 6 to 10 null.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class ExportMapServerCache : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public ExportMapServerCache()
        {
            // The length must cover the highest index used below, which is 10. A shorter array
            // would make those property setters throw IndexOutOfRangeException.
            m_gpParameters = new object[11];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public ExportMapServerCache(object input_service, object target_cache_path, string export_cache_type, string copy_data_from_server, string storage_format_type, object scales)
        {
            m_gpParameters = new object[11];
            m_ToolboxDirectory = ResolveDirectory();
            this.input_service = input_service;
            // target_cache_path and scales are untyped object slots, so any value, null included,
            // is stored without a check.
            this.target_cache_path = target_cache_path;
            this.export_cache_type = export_cache_type;
            this.copy_data_from_server = copy_data_from_server;
            this.storage_format_type = storage_format_type;
            this.scales = scales;
        }

        public object input_service
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public object target_cache_path
        {
            get { return m_gpParameters[1]; }
            set { m_gpParameters[1] = value; }
        }

        public string export_cache_type
        {
            get { return m_gpParameters[2] as string; }
            set { m_gpParameters[2] = value; }
        }

        public string copy_data_from_server
        {
            get { return m_gpParameters[3] as string; }
            set { m_gpParameters[3] = value; }
        }

        public string storage_format_type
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
            // Unboxes slot 6, which neither constructor sets, so reading it before assigning it
            // throws NullReferenceException.
            get { return (int)m_gpParameters[6]; }
            set { m_gpParameters[6] = value; }
        }

        public object area_of_interest
        {
            get { return m_gpParameters[7]; }
            set { m_gpParameters[7] = value; }
        }

        public object export_extent
        {
            get { return m_gpParameters[8]; }
            set { m_gpParameters[8] = value; }
        }

        public string overwrite
        {
            // The as-string cast yields null both for an unset slot and for a slot holding a
            // non-string written through ParameterInfo.
            get { return m_gpParameters[9] as string; }
            set { m_gpParameters[9] = value; }
        }

        public string output_cache_path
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
            get { return "ExportMapServerCache"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // Returns the field itself, so the caller sees later property writes without asking
            // again.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            // The path is the assembly's full file name plus .config, e.g. Tools.dll becomes
            // Tools.dll.config.
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                // Clearing the resolver stops Load from fetching external DTDs or entities
                // referenced in the file.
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
