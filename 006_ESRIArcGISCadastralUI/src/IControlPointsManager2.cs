/*
 * Declares a second COM control-point interface that passes whole IGSControlPoint objects rather
 * than separate coordinates, and acts on groups of points by name.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	[Guid("105269D2-9CEF-412C-AD91-5D9432BD3823")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IControlPointsManager2
	{
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSControlPoint CreateControlPoint();

		void UpdateControlPoint([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSControlPoint pGSControlPoint);

		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSControlPoint GetUpdatingControlPoint([In] int Id);

		/// <summary>
		/// pControlNames is an IEnumBSTR, so one call can delete several points, each identified by
		/// its name string.
		/// </summary>
		void DeleteControlPointsByName([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IEnumBSTR pControlNames);

		/// <summary>
		/// A single active flag is passed for the whole set, so every point named in pControlNames
		/// is given the same status.
		/// </summary>
		void UpdateActiveStatusByName([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IEnumBSTR pControlNames, [In] bool active);
	}
}
