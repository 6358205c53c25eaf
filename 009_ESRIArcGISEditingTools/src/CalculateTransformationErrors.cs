/*
 * Wraps the CalculateTransformationErrors tool of the "Editing Tools.tbx" toolbox as an
 * IGPProcess. Its four parameters live in one object array: each typed property reads and writes a
 * fixed slot, and ParameterInfo hands out that same array. The toolbox directory is resolved once
 * per instance, from an optional .config file next to the executing assembly.
 */
using System;
using System.IO;
using ESRI.ArcGIS.Geoprocessor;

namespace ESRI.ArcGIS.EditingTools
{ 
	public class CalculateTransformationErrors : ESRI.ArcGIS.Geoprocessor.IGPProcess
	{
		//implement variables
		private Object[] m_gpParameters;
		//Toolbox directory
    		private string m_ToolboxDirectory;
		//class constructor
		public CalculateTransformationErrors()
		{
			// Four slots: 0 and 1 hold the link features and output table, 2 holds method, and 3
			// holds out_rmse.
			m_gpParameters = new Object[4];
			m_ToolboxDirectory = ResolveDirectory();
		}

		//constructor
		public CalculateTransformationErrors(Object in_link_features, Object out_link_table)
		{	
			m_gpParameters = new Object[4];
			m_ToolboxDirectory = ResolveDirectory();
			// Both arguments are stored through the properties, so they land in slots 0 and 1,
			// while method and out_rmse stay null until set.
			this.in_link_features = in_link_features;
			this.out_link_table = out_link_table;
		}

		//parameter properties
		public Object in_link_features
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
		public Object out_link_table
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
		public String method
		{
			get
			{
				return m_gpParameters[2] as string;
			}
			set 
			{
				m_gpParameters[2] = value;
			}
		}
		public double out_rmse
		{
			get
			{
				// This unboxes slot 3, so reading it before a double has been stored there throws.
				return (double)m_gpParameters[3];
			}
			set 
			{
				m_gpParameters[3] = value;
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
			get { return "CalculateTransformationErrors"; }
	        } 
		public Object[] ParameterInfo
		{
			// The live array is returned, not a copy, so later property sets show up in it.
			get { return m_gpParameters; }
	        }
		public String Alias
		{   
			get { return "edit"; }
	        }

		//resolve toolbox directory
		private string ResolveDirectory()
		{	
			// This value is returned unchanged when the config file is missing, has no
			// configuration/toolbox element, or that element has no directory attribute.
			string TOOLBOX_LOCATION = "[SYSTEMTOOLBOXLOCATION]";
			string toolboxPath = System.Reflection.Assembly.GetExecutingAssembly().Location + ".config";
			FileInfo fileInfo = new FileInfo(toolboxPath);

			// Set toolbox path if .NET configuration file exists.
			if (fileInfo.Exists)
			{					
				System.Xml.XmlDocument xmlDocument = new System.Xml.XmlDocument();
				// With no resolver, external DTDs and entities referenced by the config file are
				// not fetched.
				xmlDocument.XmlResolver = null;
				xmlDocument.Load(toolboxPath);

				System.Xml.XmlNode systemParametersNode = xmlDocument.SelectSingleNode("configuration/toolbox");
				if (systemParametersNode != null && systemParametersNode.Attributes["directory"] != null) 
				{
				    TOOLBOX_LOCATION = systemParametersNode.Attributes["directory"].Value;
				}
			}	
			return TOOLBOX_LOCATION;
		}
	}
}
