/*
 * Declares a COM interface, bound by its GUID and called through IUnknown, for adding, deleting or
 * emptying ISelectedPlanNodeInfo entries on the implementing object.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("E4A6B21D-D2FC-4ECF-ADAA-AE2411E62729")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IEnumCESelectedPlanNodesInfo
{
  void Add([In][MarshalAs(UnmanagedType.Interface)] ISelectedPlanNodeInfo pPlanNodeInfo);
  void Delete([In][MarshalAs(UnmanagedType.Interface)] ISelectedPlanNodeInfo pPlanNodeInfo);
  void Empty();
}
}
