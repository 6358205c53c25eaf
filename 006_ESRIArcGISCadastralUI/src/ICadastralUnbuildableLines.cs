/*
 * Declares a COM interface for holding a set of IGSLine objects: lines are added or removed one at
 * a time or cleared together, and the current set is read back as an IEnumGSLines enumerator.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	[Guid("8A0E189C-4309-4027-8CA1-6365267CAABC")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface ICadastralUnbuildableLines
	{
		void AddLine([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine);

		void RemoveLine([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pGSLine);

		void RemoveAll();

		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IEnumGSLines GetUnbuildableLines();
	}
}
