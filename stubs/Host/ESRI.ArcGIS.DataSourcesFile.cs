// Stand-in for the host's ESRI.ArcGIS.DataSourcesFile namespace: file values and their data type.
namespace ESRI.ArcGIS.DataSourcesFile
{
	using ESRI.ArcGIS.esriSystem;
	using ESRI.ArcGIS.Geodatabase;

	/// <summary>
	/// A file or folder named by its path.
	/// </summary>
	public class DEFileClass : IGPValue, IClone
	{
		public string CatalogPath { get; set; }
		public string GetAsText() { return CatalogPath ?? ""; }
		public void SetAsText(string text) { CatalogPath = text; }
		public bool IsEmpty() { return string.IsNullOrEmpty(CatalogPath); }
		public IClone Clone() { return new DEFileClass { CatalogPath = CatalogPath }; }
	}
	public class DEFileTypeClass : IGPDataType
	{
		public string Name { get { return "DEFile"; } }
		public IGPValue CreateValue(string text) { return new DEFileClass { CatalogPath = text }; }
	}
}
