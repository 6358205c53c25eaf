/*
 * Wraps the SplitLineByMatch tool of the "Editing Tools.tbx" toolbox as an IGPProcess. Its eleven
 * parameters sit in one object array, with each typed property bound to a fixed slot, and
 * ParameterInfo exposes that array. The five-argument constructor fills the first five slots, and
 * the other six stay null unless their properties are set. The toolbox directory is read once per
 * instance from an optional .config file beside the executing assembly.
 */
using System;
using System.IO;
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.EditingTools
{ 
	public class SplitLineByMatch : ESRI.ArcGIS.Geoprocessor.IGPProcess
	{
		//implement variables
		private Object[] m_gpParameters;
		//Toolbox directory
    		private string m_ToolboxDirectory;
		//class constructor
		public SplitLineByMatch()
		{
			// Slots 0 to 4 hold the constructor's inputs, and slots 5 to 10 hold the optional
			// settings from in_features_as through split_fields.
			m_gpParameters = new Object[11];
			m_ToolboxDirectory = ResolveDirectory();
		}

		//constructor
		public SplitLineByMatch(Object in_features, Object matched_features, Object in_match_table, Object out_feature_class, Object search_distance)
		{	
			m_gpParameters = new Object[11];
			m_ToolboxDirectory = ResolveDirectory();
			// Assigning through the properties keeps each argument in its own slot; for example,
			// search_distance goes to slot 4.
			this.in_features = in_features;
			this.matched_features = matched_features;
			this.in_match_table = in_match_table;
			this.out_feature_class = out_feature_class;
			this.search_distance = search_distance;
		}

		//parameter properties
		public Object in_features
		{
			get
			{
				return m_gpParameters[0];
			}
			set 
			{
				m_gpParameters[0] = value;
			}
		}
		public Object matched_features
		{
			get
			{
				return m_gpParameters[1];
			}
			set 
			{
				m_gpParameters[1] = value;
			}
		}
		public Object in_match_table
		{
			get
			{
				return m_gpParameters[2];
			}
			set 
			{
				m_gpParameters[2] = value;
			}
		}
		public Object out_feature_class
		{
			get
			{
				return m_gpParameters[3];
			}
			set 
			{
				m_gpParameters[3] = value;
			}
		}
		public Object search_distance
		{
			get
			{
				return m_gpParameters[4];
			}
			set 
			{
				m_gpParameters[4] = value;
			}
		}
		public String in_features_as
		{
			get
			{
				// Using as string yields null both for an unset slot and for a non-string object
				// placed there through ParameterInfo.
				return m_gpParameters[5] as string;
			}
			set 
			{
				m_gpParameters[5] = value;
			}
		}
		public Object out_point_feature_class
		{
			get
			{
				return m_gpParameters[6];
			}
			set 
			{
				m_gpParameters[6] = value;
			}
		}
		public String split_dangle
		{
			get
			{
				return m_gpParameters[7] as string;
			}
			set 
			{
				m_gpParameters[7] = value;
			}
		}
		/// <summary>
		/// Unlike in_features_as and split_dangle, the two length settings and split_fields are
		/// typed as Object, so any value can be stored in them.
		/// </summary>
		public Object min_match_group_length
		{
			get
			{
				return m_gpParameters[8];
			}
			set 
			{
				m_gpParameters[8] = value;
			}
		}
		public Object min_split_length
		{
			get
			{
				return m_gpParameters[9];
			}
			set 
			{
				m_gpParameters[9] = value;
			}
		}
		public Object split_fields
		{
			get
			{
				return m_gpParameters[10];
			}
			set 
			{
				m_gpParameters[10] = value;
			}
		}

		//return Toolbox path
		public String ToolboxDirectory
		{
		   get { return m_ToolboxDirectory; }
		   set { m_ToolboxDirectory= value; }
		}
		public String ToolboxName
		{   
			get { return "Editing Tools.tbx"; }
	        }
		public String ToolName
		{
			get { return "SplitLineByMatch"; }
	        } 
		public Object[] ParameterInfo
		{
			// The caller gets the array itself, so it sees and can change the same slots the
			// properties use.
			get { return m_gpParameters; }
	        }
		public String Alias
		{   
			get { return "edit"; }
	        }

		//resolve toolbox directory
		private string ResolveDirectory()
		{	
			// This value is kept when there is no config file, no configuration/toolbox element,
			// or no directory attribute on that element.
			string TOOLBOX_LOCATION = "[SYSTEMTOOLBOXLOCATION]";
			string toolboxPath = System.Reflection.Assembly.GetExecutingAssembly().Location + ".config";
			FileInfo fileInfo = new FileInfo(toolboxPath);

			// Set toolbox path if .NET configuration file exists.
			if (fileInfo.Exists)
			{					
				// The config file is loaded only after the Exists check, so a missing file leaves
				// the default in place instead of failing the load.
				System.Xml.XmlDocument xmlDocument = new System.Xml.XmlDocument();
				xmlDocument.XmlResolver = null;
				xmlDocument.Load(toolboxPath);

				System.Xml.XmlNode systemParametersNode = xmlDocument.SelectSingleNode("configuration/toolbox");
				// Both checks are needed, because reading Value from a missing element or
				// attribute would throw NullReferenceException.
				if (systemParametersNode != null && systemParametersNode.Attributes["directory"] != null) 
				{
				    TOOLBOX_LOCATION = systemParametersNode.Attributes["directory"].Value;
				}
			}	
			return TOOLBOX_LOCATION;
		}
	}
}
