// Stand-in for the host's ESRI.ArcGIS.DataSourcesRaster namespace.
namespace ESRI.ArcGIS.DataSourcesRaster
{
	public interface IMosaicDataset
	{
	}
}
