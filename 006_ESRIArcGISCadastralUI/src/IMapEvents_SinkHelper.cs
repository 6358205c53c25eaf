/*
 * Passes each IMapEvents callback on to an optional delegate held in a public field, so a caller
 * attaches a handler just by assigning that field. A callback whose field is null does nothing.
 * ClassInterfaceType.None exposes only the implemented IMapEvents, with no generated class
 * interface.
 */
namespace ESRI.ArcGIS.CadastralUI
{
using System.Runtime.InteropServices;

[TypeLibType(TypeLibTypeFlags.FHidden)]
[ClassInterface(ClassInterfaceType.None)]
public sealed class IMapEvents_SinkHelper : ESRI.ArcGIS.Carto.IMapEvents
{
  public IMapEvents_VersionChangedEventHandler m_VersionChangedDelegate;
  public IMapEvents_FeatureClassChangedEventHandler m_FeatureClassChangedDelegate;
  /// <summary>
  /// Set to 0 by the constructor; nothing in this class reads or changes it.
  /// </summary>
  public int m_dwCookie;

  public void VersionChanged(ESRI.ArcGIS.Geodatabase.IVersion oldVersion, ESRI.ArcGIS.Geodatabase.IVersion newVersion)
  {
    if ((m_VersionChangedDelegate != null))
    {
      m_VersionChangedDelegate(oldVersion, newVersion);
      return;
    }
  }

  public void FeatureClassChanged(ESRI.ArcGIS.Geodatabase.IFeatureClass oldClass, ESRI.ArcGIS.Geodatabase.IFeatureClass newClass)
  {
    if ((m_FeatureClassChangedDelegate != null))
    {
      m_FeatureClassChangedDelegate(oldClass, newClass);
      return;
    }
  }

  /// <summary>
  /// The constructor is internal, so only code in this assembly can create a sink; it starts with
  /// no handlers attached.
  /// </summary>
  internal IMapEvents_SinkHelper()
  {
    m_dwCookie = 0;
    m_VersionChangedDelegate = null;
    m_FeatureClassChangedDelegate = null;
  }
}
}
