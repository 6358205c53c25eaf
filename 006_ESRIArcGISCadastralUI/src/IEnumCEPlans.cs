/*
 * Declares a COM interface, bound by its GUID and called through IUnknown, for adding, deleting or
 * emptying IGSPlan entries on the implementing object.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("4EC2C621-B5CE-4B1D-A74F-0541EFEDC418")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IEnumCEPlans
{
  void Add([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSPlan pPlan);
  void Delete([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSPlan pPlan);
  void Empty();
}
}
