/*
 * Wraps one call of the GenerateMapServerCacheTilingScheme tool as an IGPProcess. Its eight
 * arguments are held in a fixed object array that the typed properties index and ParameterInfo
 * returns as-is. The eight-argument constructor resolves the toolbox directory and then fills
 * every slot from 0 to 7 in order. Only the parameterless constructor leaves slots null.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class GenerateMapServerCacheTilingScheme : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public GenerateMapServerCacheTilingScheme()
        {
            m_gpParameters = new object[8];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public GenerateMapServerCacheTilingScheme(object map_document, string data_frame, object tile_origin, object output_tiling_scheme, int num_of_scales, object scales, int dots_per_inch, string tile_size)
        {
            m_gpParameters = new object[8];
            m_ToolboxDirectory = ResolveDirectory();
            // Each setter writes its own index, e.g. output_tiling_scheme goes to slot 3 and
            // tile_size to slot 7.
            this.map_document = map_document;
            this.data_frame = data_frame;
            this.tile_origin = tile_origin;
            this.output_tiling_scheme = output_tiling_scheme;
            this.num_of_scales = num_of_scales;
            this.scales = scales;
            this.dots_per_inch = dots_per_inch;
            this.tile_size = tile_size;
        }

        public object map_document
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public string data_frame
        {
            get { return m_gpParameters[1] as string; }
            set { m_gpParameters[1] = value; }
        }

        public object tile_origin
        {
            get { return m_gpParameters[2]; }
            set { m_gpParameters[2] = value; }
        }

        public object output_tiling_scheme
        {
            get { return m_gpParameters[3]; }
            set { m_gpParameters[3] = value; }
        }

        public int num_of_scales
        {
            // Unboxes slot 4. This works after the eight-argument constructor, but after the
            // parameterless one it throws NullReferenceException until a value is set.
            get { return (int)m_gpParameters[4]; }
            set { m_gpParameters[4] = value; }
        }

        public object scales
        {
            get { return m_gpParameters[5]; }
            set { m_gpParameters[5] = value; }
        }

        public int dots_per_inch
        {
            // Slot 6 follows the same unboxing rule. A non-int boxed value placed there through
            // ParameterInfo throws InvalidCastException.
            get { return (int)m_gpParameters[6]; }
            set { m_gpParameters[6] = value; }
        }

        public string tile_size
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
            get { return "GenerateMapServerCacheTilingScheme"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // The geoprocessor reads arguments from this same array, so its order must match the
            // property indexes.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            // Looks for the assembly's own file name with .config appended, e.g. Tools.dll.config
            // beside Tools.dll.
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(filePath);
                // Path relative to the document: a root configuration element with a toolbox
                // child. Only the first match is used.
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                // Without the element, the literal default stays. With the element but no
                // directory attribute, reading Value throws out of the constructor.
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
