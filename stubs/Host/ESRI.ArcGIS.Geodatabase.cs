// Stand-in for the host's ESRI.ArcGIS.Geodatabase namespace.
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IFeatureClass
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IFeatureWorkspace
	{
	}
	public interface IMetadata
	{
	}
	public interface IQueryTableName
	{
	}
	public interface IRelationshipClass
	{
	}
	public interface ISelectionSet
	{
	}
	public interface ITable
	{
	}
	public enum esriNetworkAttributeUnits
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IProperty
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IFeatureCursor
	{
	}
	public interface IFeatureDataset
	{
	}
	public interface IField
	{
	}
	public interface IGeoDataset
	{
	}
	public interface IRow
	{
	}
	public interface IVersion
	{
	}
	public interface IWorkspace
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IDataElement
	{
	}
	public interface ILocator
	{
	}
	public interface ILocatorName
	{
	}
	public enum esriMetadataSyncAction
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IEnumDataset
	{
	}
	public interface IWorkspaceName
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IDataset
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IFeature
	{
	}
	public enum esriSpatialRelEnum
	{
	}
}
