// Stand-in for the host's ESRI.ArcGIS.Geoprocessing namespace.
namespace ESRI.ArcGIS.Geoprocessing
{
	public interface IGPMessages
	{
	}
}
