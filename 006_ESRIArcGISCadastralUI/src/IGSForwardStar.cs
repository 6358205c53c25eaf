/*
 * Declares a COM interface over GeoSurvey lines between numbered points: get_ShortestPath maps one
 * ILongArray to another, and GetLine reports through its bool whether two point IDs have a line,
 * filling the ref.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("FAEC4893-6252-4B79-989E-978A074AFFA2")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IGSForwardStar
{
  [return: MarshalAs(UnmanagedType.Interface)]
    ESRI.ArcGIS.esriSystem.ILongArray get_ShortestPath([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ILongArray pSourcePath);
  bool GetLine([In] int pointA, [In] int pointB, [In][Out][MarshalAs(UnmanagedType.Interface)] ref ESRI.ArcGIS.GeoSurvey.IGSLine ppGSLine);
}
}
