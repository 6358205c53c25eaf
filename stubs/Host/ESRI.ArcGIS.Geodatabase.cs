// Stand-in for the host's ESRI.ArcGIS.Geodatabase namespace.
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IFeatureClass
	{
	}
}
