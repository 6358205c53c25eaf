// Stand-in for the host's ESRI.ArcGIS.Analyst3DUI namespace.
namespace ESRI.ArcGIS.Analyst3DUI
{
	public interface IDDDToolbarEnvironment
	{
	}
}
