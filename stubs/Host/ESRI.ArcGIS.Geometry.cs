// Stand-in for the host's ESRI.ArcGIS.Geometry namespace.
namespace ESRI.ArcGIS.Geometry
{
	public interface IEnvelope
	{
	}
	public interface IProjectedCoordinateSystem
	{
	}
	public interface ISpatialReference
	{
	}
	public interface IVerticalCoordinateSystem
	{
	}
}
namespace ESRI.ArcGIS.Geometry
{
	public interface IGeometry
	{
	}
}
namespace ESRI.ArcGIS.Geometry
{
	public interface ICurve
	{
	}
	public interface IPoint
	{
	}
	public interface IPolyline
	{
	}
	public interface ISegmentCollection
	{
	}
}
namespace ESRI.ArcGIS.Geometry
{
	public enum esriGeometryType
	{
	}
}
