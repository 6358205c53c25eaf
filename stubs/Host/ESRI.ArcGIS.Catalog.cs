// Stand-in for the host's ESRI.ArcGIS.Catalog namespace.
namespace ESRI.ArcGIS.Catalog
{
	public interface IEnumGxObject
	{
	}
	public interface IGxCatalog
	{
	}
	/// <summary>
	/// Empty in this stub, whereas ArcObjects' IGxObject has members such as Name, FullName and
	/// Parent.
	/// </summary>
	public interface IGxObject
	{
	}
	public interface IGxSelection
	{
	}
	public interface IItemInfo
	{
	}
}
namespace ESRI.ArcGIS.Catalog
{
	public interface IDEBrowseOptions
	{
	}
	public interface IGxDataElement
	{
	}
	public interface IGxDataElementHelper
	{
	}
	public interface IGxDatabaseExtension
	{
	}
	public interface IGxDatabaseExtensionCompare
	{
	}
	public interface IGxObjectEdit
	{
	}
	public interface IGxObjectFactory
	{
	}
	public interface IGxObjectFactoryFileExtensions
	{
	}
	public interface IGxObjectProperties
	{
	}
	public interface IGxObjectUI
	{
	}
	public interface IGxPasteTarget
	{
	}
}
namespace ESRI.ArcGIS.Catalog
{
	public interface IGxCatalogDefaultDatabase
	{
	}
	public interface IGxCatalogWorkspace
	{
	}
}
