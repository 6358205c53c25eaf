/*
 * Describes the SendEmailWithZipFileAttachment tool of "Server Tools.tbx" through IGPProcess
 * members, keeping ten parameters at fixed indexes of an object array. The seven-argument
 * constructor fills indexes 0 to 6. User, Password and Sent at 7 to 9 are set only via their
 * properties. Max_File_Size__MB_ is the one int-typed parameter, so it is boxed on store and
 * unboxed on read. Every instance resolves its toolbox directory at construction.
 */
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using System.Xml;
using System.Reflection;
using System.IO;

namespace ESRI.ArcGIS.ServerTools
{
    public class SendEmailWithZipFileAttachment : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        private object[] m_gpParameters;
        private string m_ToolboxDirectory;

        public SendEmailWithZipFileAttachment()
        { 
            // Ten slots covering property indexes 0 to 9, all null after this constructor,
            // including the int slot.
            m_gpParameters = new object[10]; 
            m_ToolboxDirectory = ResolveDirectory();
        }

        public SendEmailWithZipFileAttachment(string To, string From, string Subject, string Text, object Zip_File, int Max_File_Size__MB_, string SMTP_Email_Server)
        {
            m_gpParameters = new object[10];
            // Resolved before the seven assignments that follow.
            m_ToolboxDirectory = ResolveDirectory();
            this.To = To;
            this.From = From;
            this.Subject = Subject;
            this.Text = Text;
            this.Zip_File = Zip_File;
            // The int is boxed into slot 5 here, which makes its getter safe to call afterwards.
            this.Max_File_Size__MB_ = Max_File_Size__MB_;
            // Indexes 7 to 9 are left null by this constructor.
            this.SMTP_Email_Server = SMTP_Email_Server;
        }
        

		public string To
		{
			get {return m_gpParameters[0] as string;}
			set {m_gpParameters[0] = value;}
		}
		public string From
		{			
			get {return m_gpParameters[1] as string;}
			set {m_gpParameters[1] = value;}
		}
		public string Subject
		{			
			get {return m_gpParameters[2] as string;}
			set {m_gpParameters[2] = value;}
		}
		public string Text
		{			
			get {return m_gpParameters[3] as string;}
			set {m_gpParameters[3] = value;}
		}
		public object Zip_File
		{			
			get {return m_gpParameters[4];}
			set {m_gpParameters[4] = value;}
		}
		/// <summary>
		/// The int cast unboxes slot 5, so reading it while the slot is null, such as after the
		/// parameterless constructor, throws NullReferenceException.
		/// </summary>
		public int Max_File_Size__MB_
		{			
			get {return (int)m_gpParameters[5];}
			set {m_gpParameters[5] = value;}
		}
		public string SMTP_Email_Server
		{			
			get {return m_gpParameters[6] as string;}
			set {m_gpParameters[6] = value;}
		}
		/// <summary>
		/// User and Password are optional here: no constructor argument feeds them, and they read
		/// back as null until assigned.
		/// </summary>
		public string User
		{			
			get {return m_gpParameters[7] as string;}
			set {m_gpParameters[7] = value;}
		}
		public string Password
		{			
			get {return m_gpParameters[8] as string;}
			set {m_gpParameters[8] = value;}
		}
		/// <summary>
		/// Index 9 is the final slot; a non-string value there reads back as null.
		/// </summary>
		public string Sent
		{			
			get {return m_gpParameters[9] as string;}
			set {m_gpParameters[9] = value;}
		}
		public string ToolboxDirectory
		{
			get { return m_ToolboxDirectory; }
			set { m_ToolboxDirectory = value; }
		}
		public string ToolboxName { get { return "Server Tools.tbx"; } }
		public string ToolName { get { return "SendEmailWithZipFileAttachment"; }}
		public string Alias { get { return "server"; }}

        /// <summary>
        /// Returns the live array, so its elements and the properties always agree.
        /// </summary>
        public object[] ParameterInfo
        {
            get {return m_gpParameters;}
        }

  
        private string ResolveDirectory()
        {
            // Remains the result if the config file or its toolbox element is absent.
            string sTbxLocation = "[SYSTEMTOOLBOXLOCATION]";

            // Determine where the custom tbx is located, which could be different
            // from [toolbox] if all referenced files need to migrate with the tbx            
 
            // Get a full path of this assembly
            Assembly currentAssembly;
            // The .config path is built from this assembly's location plus ".config".
            currentAssembly = Assembly.GetExecutingAssembly();

            // Need to get the .config file from the tbx
            string sConfigPath = currentAssembly.Location + ".config";

            // Create a config file object.  If you include it then read it
            FileInfo fileInfo = new FileInfo(sConfigPath);
            // Existence is checked first, so a missing file returns the placeholder rather than
            // throwing from Load.
            if (fileInfo.Exists)
            {
                XmlDocument xmlDoc = new XmlDocument();
                // Malformed XML here throws XmlException, which escapes the constructor.
                xmlDoc.Load(sConfigPath);
                XmlNode node = xmlDoc.SelectSingleNode("configuration/toolbox");
                if (node != null)
                {
                     // The directory attribute must be present on the toolbox element, or this
                     // line throws.
                     sTbxLocation = node.Attributes["directory"].Value;
                }
            }

            return sTbxLocation;
        }
    }
}
