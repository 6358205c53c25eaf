/*
 * Declares a COM interface for maintaining a collection of IGSLinePoint objects by adding,
 * deleting or emptying it.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	[Guid("630C7E2B-7406-412F-86CF-6FCEEBEA3167")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IEnumCELinePoints
	{
		void Add([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLinePoint pPoint);

		void Delete([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLinePoint pPoint);

		void Empty();
	}
}
