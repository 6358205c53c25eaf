// Stand-in for the host's ESRI.ArcGIS.esriSystem namespace.
namespace ESRI.ArcGIS.esriSystem
{
	public interface IArray
	{
		int Count { get; }
		object get_Element(int index);
		void Add(object unk);
	}
	public interface IPropertySet
	{
		void SetProperty(string name, object value);
		object GetProperty(string name);
	}
	public interface IStringArray
	{
	}
	public interface ITrackCancel
	{
	}
	public interface UID
	{
		object Value { get; set; }
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IEnumBSTR
	{
	}
	public interface IExtension
	{
		string Name { get; }
	}
	public interface ILongArray
	{
	}
	public interface IPersistStream
	{
		void GetClassID(out System.Guid pClassID);
	}
	public interface IStream
	{
	}
	public struct _ULARGE_INTEGER
	{
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IEnumName
	{
	}
	public interface IFileNames
	{
	}
	public interface IName
	{
		object Open();
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IDllThreadManager
	{
	}
	public interface IDocumentVersion
	{
	}
	public interface IExtensionManager
	{
	}
	public enum esriArcGISVersion
	{
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IClone
	{
		IClone Clone();
	}
	public interface IPersist
	{
		void GetClassID(out System.Guid pClassID);
	}
	public struct tagRECT
	{
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IDocumentVersionSupportGEN
	{
	}
	public interface ISet
	{
	}
	public interface ISupportErrorInfo
	{
	}
	public interface IExtensionConfig
	{
	}
	public enum esriExtensionState
	{
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	using System;
	using System.Collections.Generic;
	using System.IO;
	using System.Xml;
	using ESRI.ArcGIS.Geodatabase;

	public class ArrayClass : IArray
	{
		private readonly List<object> items = new List<object>();
		public int Count { get { return items.Count; } }
		public object get_Element(int index) { return items[index]; }
		public void Add(object unk) { items.Add(unk); }
	}
	public interface IUID
	{
		object Value { get; set; }
		void Generate();
	}
	public class UIDClass : UID, IUID
	{
		public object Value { get; set; }
		public void Generate() { Value = Guid.NewGuid().ToString("B").ToUpperInvariant(); }
	}
	public class PropertySetClass : IPropertySet
	{
		private readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
		public void SetProperty(string name, object value) { values[name] = value; }
		public object GetProperty(string name) { object v; return values.TryGetValue(name, out v) ? v : null; }
	}
	public enum esriXmlPropertyType
	{
		esriXPTText
	}
	public enum esriXmlSetPropertyAction
	{
		esriXSPAAddOrReplace,
		esriXSPAAddIfNotExists,
		esriXSPAAddDuplicate
	}
	public interface IXmlPropertySet
	{
		int get_CountX(string path);
		string SimpleGetProperty(string path);
		void SetPropertyX(string path, object value, esriXmlPropertyType type, esriXmlSetPropertyAction action, bool cdata);
		void DeleteProperty(string path);
	}
	public interface IXmlPropertySet2 : IXmlPropertySet
	{
		bool IsNew { get; }
		string GetXml(string path);
		void SetXml(string xml);
		void InitExisting();
	}
	public interface XmlPropertySet : IXmlPropertySet2
	{
	}
	/// <summary>
	/// Metadata properties held in an XmlDocument. A path without a leading "/" is relative to the
	/// root element, which is "metadata" in a new document; a property's values are the texts of the
	/// nodes that its path selects.
	/// </summary>
	public class XmlPropertySetClass : XmlPropertySet, IPropertySet, IClone
	{
		private XmlDocument doc = new XmlDocument();

		public bool IsNew { get { return doc.DocumentElement == null || !doc.DocumentElement.HasChildNodes; } }
		public string GetXml(string path)
		{
			if (path == "" || path == "/")
				return doc.OuterXml;
			XmlNode node = Select(path).Count > 0 ? Select(path)[0] : null;
			return node == null ? "" : node.OuterXml;
		}
		public void SetXml(string xml) { doc = new XmlDocument { XmlResolver = null }; doc.LoadXml(xml); }
		public void InitExisting() { Root(); }
		public int get_CountX(string path) { return Select(path).Count; }
		public string SimpleGetProperty(string path)
		{
			XmlNodeList nodes = Select(path);
			return nodes.Count == 0 ? null : nodes[0].InnerText;
		}
		public void SetPropertyX(string path, object value, esriXmlPropertyType type, esriXmlSetPropertyAction action, bool cdata)
		{
			XmlNodeList nodes = Select(path);
			if (action == esriXmlSetPropertyAction.esriXSPAAddIfNotExists && nodes.Count > 0)
				return;
			XmlNode node = nodes.Count > 0 && action == esriXmlSetPropertyAction.esriXSPAAddOrReplace ? nodes[0] : Create(path, action == esriXmlSetPropertyAction.esriXSPAAddDuplicate);
			node.InnerText = Convert.ToString(value, System.Globalization.CultureInfo.InvariantCulture);
		}
		public void DeleteProperty(string path)
		{
			foreach (XmlNode node in Select(path))
				node.ParentNode.RemoveChild(node);
		}
		public void SetProperty(string name, object value)
		{
			SetPropertyX(name, value, esriXmlPropertyType.esriXPTText, esriXmlSetPropertyAction.esriXSPAAddOrReplace, false);
		}
		public object GetProperty(string name)
		{
			XmlNodeList nodes = Select(name);
			if (nodes.Count == 0)
				return null;
			object[] values = new object[nodes.Count];
			for (int i = 0; i < values.Length; i++)
				values[i] = nodes[i].InnerText;
			return values;
		}
		public IClone Clone()
		{
			XmlPropertySetClass copy = new XmlPropertySetClass();
			copy.doc = (XmlDocument)doc.CloneNode(true);
			return copy;
		}

		private XmlElement Root()
		{
			if (doc.DocumentElement == null)
				doc.AppendChild(doc.CreateElement("metadata"));
			return doc.DocumentElement;
		}
		private XmlNodeList Select(string path)
		{
			return path.StartsWith("/") ? doc.SelectNodes(path) : Root().SelectNodes(path);
		}
		private XmlNode Create(string path, bool duplicateLast)
		{
			string[] steps = path.Trim('/').Split('/');
			XmlNode node = path.StartsWith("/") ? (XmlNode)doc : Root();
			for (int i = 0; i < steps.Length; i++)
			{
				if (node == doc && doc.DocumentElement != null && doc.DocumentElement.Name == steps[i])
				{
					node = doc.DocumentElement;
					continue;
				}
				XmlNode child = duplicateLast && i == steps.Length - 1 ? null : node.SelectSingleNode(steps[i]);
				node = child ?? node.AppendChild(doc.CreateElement(steps[i]));
			}
			return node;
		}
	}
	public interface IFileName
	{
		string Path { get; set; }
	}
	/// <summary>
	/// A file named by its path. Its metadata is the file itself for an .xml file, and otherwise
	/// the "&lt;path&gt;.xml" file beside it.
	/// </summary>
	public class FileNameClass : IName, IFileName, IMetadata, IMetadataEdit
	{
		public string Path { get; set; }
		public object Open() { return null; }

		private string MetadataPath
		{
			get { return Path.EndsWith(".xml", StringComparison.OrdinalIgnoreCase) ? Path : Path + ".xml"; }
		}
		public bool CanEditMetadata
		{
			get { return File.Exists(Path) || Directory.Exists(Path); }
		}
		public IPropertySet Metadata
		{
			get
			{
				XmlPropertySetClass set = new XmlPropertySetClass();
				if (File.Exists(MetadataPath))
					set.SetXml(File.ReadAllText(MetadataPath));
				return set;
			}
			set { File.WriteAllText(MetadataPath, ((IXmlPropertySet2)value).GetXml("/")); }
		}
		/// <summary>
		/// Writes the file's own properties (name, size, modification time) and the sync time into
		/// its metadata. NotCreated syncs only metadata that does not exist yet, Created and
		/// Accessed only existing metadata, and Overwrite starts from empty metadata.
		/// </summary>
		public void Synchronize(esriMetadataSyncAction action, int interval)
		{
			bool exists = File.Exists(MetadataPath);
			if (action == esriMetadataSyncAction.esriMSANotCreated && exists)
				return;
			if ((action == esriMetadataSyncAction.esriMSACreated || action == esriMetadataSyncAction.esriMSAAccessed) && !exists)
				return;
			XmlPropertySetClass set = action == esriMetadataSyncAction.esriMSAOverwrite ? new XmlPropertySetClass() : (XmlPropertySetClass)Metadata;
			FileInfo info = new FileInfo(Path);
			set.SetProperty("Esri/DataProperties/itemProps/itemName", info.Name);
			set.SetProperty("Esri/DataProperties/itemProps/itemSize", info.Exists ? info.Length : 0);
			set.SetProperty("Esri/ModDate", info.LastWriteTime.ToString("yyyyMMdd"));
			set.SetProperty("Esri/SyncDate", DateTime.Now.ToString("yyyyMMdd"));
			set.SetProperty("Esri/SyncTime", DateTime.Now.ToString("HHmmss00"));
			Metadata = set;
		}
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IArcGISLocale
	{
		int Locale { get; }
		int UILocale { get; }
		void SetLocale();
		void SetThreadLocale();
		void SetThreadUILocale();
	}
	/// <summary>The host's locale: the culture the process started with.</summary>
	public class ArcGISLocale : IArcGISLocale
	{
		static readonly System.Globalization.CultureInfo culture = System.Globalization.CultureInfo.CurrentCulture;
		static readonly System.Globalization.CultureInfo uiCulture = System.Globalization.CultureInfo.CurrentUICulture;
		public int Locale => culture.LCID;
		public int UILocale => uiCulture.LCID;
		public void SetLocale() => System.Globalization.CultureInfo.DefaultThreadCurrentCulture = culture;
		public void SetThreadLocale() => System.Threading.Thread.CurrentThread.CurrentCulture = culture;
		public void SetThreadUILocale() => System.Threading.Thread.CurrentThread.CurrentUICulture = uiCulture;
	}
	public enum esriLicenseProductCode
	{
		esriLicenseProductCodeBasic = 40,
	}
	public enum esriLicenseStatus
	{
		esriLicenseAvailable = 10,
		esriLicenseNotLicensed = 20,
		esriLicenseUnavailable = 30,
		esriLicenseCheckedOut = 50,
	}
	public interface IAoInitialize
	{
		esriLicenseStatus Initialize(esriLicenseProductCode ProductCode);
	}
	/// <summary>Stand-in for the host's licence service: it always refuses.</summary>
	public class AoInitializeClass : IAoInitialize
	{
		/// <summary>
		/// Here every product code gets esriLicenseNotLicensed, unlike the host's AoInitialize,
		/// which checks out the product's licence and answers esriLicenseCheckedOut when it
		/// succeeds.
		/// </summary>
		public esriLicenseStatus Initialize(esriLicenseProductCode ProductCode) => esriLicenseStatus.esriLicenseNotLicensed;
	}
}
namespace ESRI.ArcGIS.esriSystem
{
	public interface IJSONObject
	{
		void ParseString(string json);
	}
	public interface IJSONArray
	{
	}
	public interface IProxyServerInfo
	{
		void ReadProxyServerInfo();
		bool Enabled { get; }
		string ProxyServer { get; }
		string UserName { get; }
		string Password { get; }
	}
	public class ArcGISLocaleClass : ArcGISLocale
	{
	}
}
