/*
 * Declares a COM interface for walking ISelectedPlanNodeInfo items, where Reset starts over and
 * each Next call returns an item.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("93A69023-DC62-485A-8B95-FBE8EFCD636D")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IEnumSelectedPlanNodesInfo
{
  void Reset();
  [return: MarshalAs(UnmanagedType.Interface)]
  ISelectedPlanNodeInfo Next();
}
}
