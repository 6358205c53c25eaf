/*
 * Wraps one call of the GetLayoutTemplatesInfo tool as an IGPProcess with a two-slot argument
 * array: Layout_Templates_Folder at index 0 and Output_JSON at index 1. Only a parameterless
 * constructor exists, so both slots start null until they are set through the properties.
 */
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.ServerTools
{
    public class GetLayoutTemplatesInfo : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public GetLayoutTemplatesInfo()
        {
            m_gpParameters = new object[2];
            m_ToolboxDirectory = ResolveDirectory();
        }

        public object Layout_Templates_Folder
        {
            get { return m_gpParameters[0]; }
            set { m_gpParameters[0] = value; }
        }

        public string Output_JSON
        {
            // Returns null while slot 1 is unset or holds a value that is not a string.
            get { return m_gpParameters[1] as string; }
            set { m_gpParameters[1] = value; }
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
            get { return "GetLayoutTemplatesInfo"; }
        }

        public string Alias
        {
            get { return "server"; }
        }

        public object[] ParameterInfo
        {
            // Returns the array instance itself rather than a copy.
            get { return m_gpParameters; }
        }

        private string ResolveDirectory()
        {
            // Resolve the toolbox install directory.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";
            System.Reflection.Assembly currentAssembly = System.Reflection.Assembly.GetExecutingAssembly();
            string filePath = currentAssembly.Location + ".config";
            System.IO.FileInfo fileInfo = new System.IO.FileInfo(filePath);
            // When no config file exists beside the assembly, XML parsing is skipped and the
            // literal default is returned.
            if (fileInfo.Exists)
            {
                System.Xml.XmlDocument xmlDoc = new System.Xml.XmlDocument();
                // The file is parsed without a resolver, so referenced external DTDs or entities
                // are not fetched.
                xmlDoc.XmlResolver = null;
                xmlDoc.Load(filePath);
                System.Xml.XmlNode xmlNode = xmlDoc.SelectSingleNode("configuration/toolbox");
                // A toolbox element lacking a directory attribute makes the following Value access
                // throw NullReferenceException.
                if (xmlNode != null)
                    sTbxLocation = xmlNode.Attributes["directory"].Value;
            }
            return sTbxLocation;
        }
    }
}
