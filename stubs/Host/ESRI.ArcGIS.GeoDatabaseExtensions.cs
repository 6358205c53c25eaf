// Stand-in for the host's ESRI.ArcGIS.GeoDatabaseExtensions namespace.
namespace ESRI.ArcGIS.GeoDatabaseExtensions
{
	/// <summary>
	/// Interfaces and enums with empty bodies here, unlike the library's, which declare members.
	/// </summary>
	public interface ICadastralFabric
	{
	}
	public interface ICadastralJob
	{
	}
	public interface IParcelConstructionData
	{
	}
	public enum esriCadastralFabricTable
	{
	}
	public enum esriCadastralLineCategory
	{
	}
	public enum esriParcelAdjustmentType
	{
	}
}
namespace ESRI.ArcGIS.GeoDatabaseExtensions
{
	public interface IDataMessage
	{
	}
	public interface ITrackingServiceDef
	{
	}
}
