/*
 * Declares a COM interface, bound by its GUID and called through IUnknown, for adding, deleting or
 * emptying IGSParcel entries on the implementing object.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("BC713F90-7AB0-42F7-9DB2-9FDC037D4453")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IEnumCEParcels
{
  void Add([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSParcel pParcel);
  void Delete([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSParcel pParcel);
  void Empty();
}
}
