// Stand-in for the host's ESRI.ArcGIS.Geoprocessor namespace: the tool-call contract that the
// geoprocessor reads from a tool wrapper.
namespace ESRI.ArcGIS.Geoprocessor
{
	public interface IGPProcess
	{
		string ToolName { get; }
		string ToolboxName { get; }
		string ToolboxDirectory { get; set; }
		string Alias { get; }
		object[] ParameterInfo { get; }
	}
}
