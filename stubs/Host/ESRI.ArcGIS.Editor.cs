// Stand-in for the host's ESRI.ArcGIS.Editor namespace.
namespace ESRI.ArcGIS.Editor
{
	public interface ISnapAgent
	{
	}
	public interface ISnapAgentCategory
	{
	}
	public interface ISnapAgentFeedback
	{
	}
}
