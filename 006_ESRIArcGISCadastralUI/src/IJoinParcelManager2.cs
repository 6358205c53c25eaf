/*
 * Declares a COM interface that cancels or resets a parcel join and reads or writes its start
 * point, returning X and Y through ref doubles.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("C04D7D58-C654-445E-809C-77F0EFC5D8C3")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IJoinParcelManager2
{
  void CancelJoining();
  void ResetJoinParcel();
  void GetStartPointCoords([In][Out] ref double pX, [In][Out] ref double pY);
  void SetStartPointCoords([In] double X, [In] double Y);
}
}
