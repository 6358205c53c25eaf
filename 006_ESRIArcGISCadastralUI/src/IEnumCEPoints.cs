/*
 * Declares a COM interface, bound by its GUID and called through IUnknown, for adding, deleting or
 * emptying IGSPoint entries on the implementing object.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("39CC8CA9-5255-47EA-BD9E-ADE6DA022CCA")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IEnumCEPoints
{
  void Add([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSPoint pPoint);
  void Delete([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSPoint pPoint);
  void Empty();
}
}
