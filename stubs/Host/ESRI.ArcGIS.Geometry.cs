// Stand-in for the host's ESRI.ArcGIS.Geometry namespace.
namespace ESRI.ArcGIS.Geometry
{
	public interface IEnvelope
	{
		bool IsEmpty { get; }
		double XMin { get; }
		double XMax { get; }
		double YMin { get; }
		double YMax { get; }
		void PutCoords(double XMin, double YMin, double XMax, double YMax);
		void Project(ISpatialReference newReferenceSystem);
	}
	public interface IProjectedCoordinateSystem
	{
		IGeographicCoordinateSystem GeographicCoordinateSystem { get; }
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
		esriGeometryPoint = 1,
		esriGeometryMultipoint = 2,
		esriGeometryPolyline = 3,
		esriGeometryPolygon = 4
	}
}
namespace ESRI.ArcGIS.Geometry
{
	public interface IGeographicCoordinateSystem : ISpatialReference
	{
	}
	public interface IUnknownCoordinateSystem
	{
	}
	/// <summary>
	/// A rectangle; it is empty until its coordinates are set. The stand-in has no projection engine.
	/// </summary>
	public class EnvelopeClass : IEnvelope
	{
		public bool IsEmpty { get; private set; } = true;
		public double XMin { get; private set; }
		public double XMax { get; private set; }
		public double YMin { get; private set; }
		public double YMax { get; private set; }
		public void PutCoords(double XMin, double YMin, double XMax, double YMax)
		{
			this.XMin = XMin; this.YMin = YMin; this.XMax = XMax; this.YMax = YMax;
			IsEmpty = false;
		}
		/// <summary>
		/// Project always throws in this stub, unlike ArcObjects, where it reprojects the envelope
		/// into the given spatial reference.
		/// </summary>
		public void Project(ISpatialReference newReferenceSystem)
		{
			throw new System.NotSupportedException("The host stand-in does not project geometries.");
		}
	}
}
