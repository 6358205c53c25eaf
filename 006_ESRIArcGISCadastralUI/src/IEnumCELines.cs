/*
 * Declares a COM interface, bound by its GUID and called through IUnknown, for adding, deleting or
 * emptying IGSLine entries on the implementing object.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("2B11E00A-3B4A-4886-814B-1AD4DD6979D4")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IEnumCELines
{
  void Add([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pLine);
  void Delete([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSLine pLine);
  void Empty();
}
}
