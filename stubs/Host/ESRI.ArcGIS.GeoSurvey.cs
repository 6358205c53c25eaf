// Stand-in for the host's ESRI.ArcGIS.GeoSurvey namespace.
namespace ESRI.ArcGIS.GeoSurvey
{
	/// <summary>
	/// Every interface and enum has an empty body here, unlike the library's types, which declare
	/// members; only their names resolve.
	/// </summary>
	public interface ICadastralAccuracies
	{
	}
	public interface ICadastralLinePoints
	{
	}
	public interface ICadastralPoints
	{
	}
	public interface IEnumGSControlPoints
	{
	}
	public interface IEnumGSLinePoint
	{
	}
	public interface IEnumGSLines
	{
	}
	public interface IEnumGSParcels
	{
	}
	public interface IEnumGSPlans
	{
	}
	public interface IEnumGSPoints
	{
	}
	public interface IGSAccuracy
	{
	}
	public interface IGSAttributes
	{
	}
	public interface IGSControlPoint
	{
	}
	public interface IGSLine
	{
	}
	public interface IGSLinePoint
	{
	}
	public interface IGSParcel
	{
	}
	public interface IGSPlan
	{
	}
	public interface IGSPoint
	{
	}
	public interface IBasisOfBearing
	{
	}
	public interface ICADMethod
	{
	}
	public interface IPacketExtension
	{
	}
	public enum enumGSControlStatus
	{
	}
	public enum esriCadastralAreaUnits
	{
	}
	public enum esriCadastralDistanceUnits
	{
	}
	public enum esriCadastralLineParameters
	{
	}
	public enum esriCadastralPointCategory
	{
	}
	public enum esriDirectionType
	{
	}
	public enum esriDirectionUnits
	{
	}
	public enum esriEventItemType
	{
	}
}
