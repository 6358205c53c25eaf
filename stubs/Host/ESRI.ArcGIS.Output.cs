// Stand-in for the host's ESRI.ArcGIS.Output namespace.
namespace ESRI.ArcGIS.Output
{
	public interface IPaper
	{
	}
	public interface IPrinter
	{
	}
}
