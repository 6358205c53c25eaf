// Stand-in for the host's ESRI.ArcGIS.Cadastral namespace.
namespace ESRI.ArcGIS.Cadastral
{
	public interface ICadastralImporterCallback
	{
	}
	public interface ICadastralRowWriteCallback
	{
	}
	public enum esriFabricImporterType
	{
	}
}
