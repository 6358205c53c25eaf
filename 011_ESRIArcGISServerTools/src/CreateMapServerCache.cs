/*
 * Wraps one call of the CreateMapServerCache geoprocessing tool as an IGPProcess. The call's
 * arguments live in a fixed 14-slot object array, and each typed property reads and writes one
 * index of it. Constant properties give the toolbox file, tool name and alias. Both constructors
 * allocate the array and resolve the toolbox directory before storing anything. The seven-argument
 * constructor then fills slots 0 to 6 through the setters and leaves slots 7 to 13 null.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class CreateMapServerCache : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        /// <summary>
        /// Shared backing store for every parameter property. Its length is fixed at 14, and each
        /// property's index is its position in the list ParameterInfo returns.
        /// </summary>
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public CreateMapServerCache()
        {
            m_gpParameters = new object[14];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public CreateMapServerCache(object input_service, string service_cache_directory, string tiling_scheme_type, string scales_type, int num_of_scales, int dots_per_inch, string tile_size)
        {
            m_gpParameters = new object[14];
            m_ToolboxDirectory = ResolveDirectory();
            // Assignments go through the property setters, so each argument lands in its own slot,
            // e.g. num_of_scales in slot 4 and tile_size in slot 6.
            this.input_service = input_service;
            this.service_cache_directory = service_cache_directory;
            this.tiling_scheme_type = tiling_scheme_type;
            this.scales_type = scales_type;
            this.num_of_scales = num_of_scales;
            this.dots_per_inch = dots_per_inch;
            this.tile_size = tile_size;
        }

        public object input_service
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public string service_cache_directory
        {
            get { return m_gpParameters[1] as string; }
            set { m_gpParameters[1] = value; }
        }

        public string tiling_scheme_type
        {
            get { return m_gpParameters[2] as string; }
            set { m_gpParameters[2] = value; }
        }

        public string scales_type
        {
            get { return m_gpParameters[3] as string; }
            set { m_gpParameters[3] = value; }
        }

        public int num_of_scales
        {
            // Unboxing a null slot throws NullReferenceException, so reading this after the
            // parameterless constructor, before any set, fails. A boxed value of another numeric
            // type, such as a long, throws InvalidCastException.
            get { return (int)m_gpParameters[4]; }
            set { m_gpParameters[4] = value; }
        }

        public int dots_per_inch
        {
            get { return (int)m_gpParameters[5]; }
            set { m_gpParameters[5] = value; }
        }

        public string tile_size
        {
            get { return m_gpParameters[6] as string; }
            set { m_gpParameters[6] = value; }
        }

        public object predefined_tiling_scheme
        {
            get { return m_gpParameters[7]; }
            set { m_gpParameters[7] = value; }
        }

        public object tile_origin
        {
            get { return m_gpParameters[8]; }
            set { m_gpParameters[8] = value; }
        }

        public object scales
        {
            get { return m_gpParameters[9]; }
            set { m_gpParameters[9] = value; }
        }

        public string cache_tile_format
        {
            get { return m_gpParameters[10] as string; }
            set { m_gpParameters[10] = value; }
        }

        public double tile_compression_quality
        {
            // Slot 11 must hold a boxed double. The setter always stores one, but a value written
            // straight into the array through ParameterInfo need not be.
            get { return (double)m_gpParameters[11]; }
            set { m_gpParameters[11] = value; }
        }

        public string storage_format
        {
            get { return m_gpParameters[12] as string; }
            set { m_gpParameters[12] = value; }
        }

        public string out_service_url
        {
            get { return m_gpParameters[13] as string; }
            set { m_gpParameters[13] = value; }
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
            get { return "CreateMapServerCache"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // Returns the live array, not a copy. Writes made through it and through the
            // properties change the same slots.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            // The config file sits beside the assembly, with .config appended to the assembly's
            // full file name; e.g. Tools.dll gives Tools.dll.config.
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                // With the resolver cleared, Load does not fetch external DTDs or entities that
                // the file references.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(filePath);
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                // A missing toolbox element keeps the literal default. A toolbox element without a
                // directory attribute makes the Value access throw NullReferenceException, which
                // escapes the constructor.
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
