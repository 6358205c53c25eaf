/*
 * Declares a delegate, hidden from COM, for handlers that receive the old and the new
 * IFeatureClass.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComVisible(false)]
public delegate void IMapEvents_FeatureClassChangedEventHandler([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IFeatureClass oldClass, [In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IFeatureClass newClass);
}
