/*
 * Declares a delegate, hidden from COM, for handlers that receive the old and the new IVersion.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComVisible(false)]
public delegate void IMapEvents_VersionChangedEventHandler([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IVersion oldVersion, [In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IVersion newVersion);
}
