/*
 * Holds one import entry read from a translator file: the referenced file, an optional import
 * type, an optional reader class name and an optional base URI, all set at construction and
 * exposed read-only.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions
{
	public class ModelImport
	{
		private string filename;
		private string importType;
		private string importClassName;
		private string importBaseUri;

		public ModelImport (string filename, string importType, string importClassName, string importBaseUri)
		{
			this.filename = filename;
			this.importType = importType;
			this.importClassName = importClassName;
			this.importBaseUri = importBaseUri;
		}

		public string Filename
		{
			get
			{
				return filename;
			}
		}

		public string ImportType
		{
			get
			{
				return importType;
			}
		}

		public string ImportClassName
		{
			get
			{
				return importClassName;
			}
		}
		
		public string BaseUri
		{
			get {return importBaseUri;}
		}
	}
}
