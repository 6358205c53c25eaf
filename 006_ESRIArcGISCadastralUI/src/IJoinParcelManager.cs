/*
 * Declares a COM interface for joining an IGSParcel, with a StartJoining and StopJoining pair and
 * methods for refreshing an IDisplay, updating dialog buttons, link and rotation-scale info,
 * manual or automatic joins, and removing or flashing join links.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("27D8CC69-5847-471E-8C62-9ED4EA26ACD6")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IJoinParcelManager
{
  void StartJoining([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSParcel pGSParcel);
  void StopJoining();
  void UpdateJoinDialogButtons([In] bool vbCurrentTool);
  void Refresh([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Display.IDisplay pDisplay);
  void JoinParcel();
  void AutoJoinParcel();
  void UpdateJoinLinkInfo();
  void SelectJoinParcelTool();
  void UpdateRotationScaleInfo([In] double Rotation, [In] double Scale);
  /// <summary>
  /// isNetworkPt tells the implementer which kind of point ptID names.
  /// </summary>
  void RemoveJoinLink([In] bool isNetworkPt, [In] int ptID);
  void FlashJoinLink([In] int Index);
}
}
