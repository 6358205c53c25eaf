/*
 * Declares a COM interface for maintaining a collection of IGSControlPoint objects by adding,
 * deleting or emptying it.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	[Guid("DFA6A493-70B3-4794-9F47-3044DDE171D7")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IEnumCEControlPoints
	{
		void Add([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSControlPoint pControlPoint);

		void Delete([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSControlPoint pControlPoint);

		void Empty();
	}
}
