/*
 * Passes active view callbacks from a COM connection point on to delegates. Each callback checks
 * its own public delegate field and, when one is set, calls it with the same arguments. The fields
 * and m_dwCookie are public so that the code advising this sink can set the handler and record the
 * connection cookie on the sink itself.
 */
namespace ESRI.ArcGIS.CadastralUI
{
using System.Runtime.InteropServices;

/// <summary>
/// Sink for active view events; a call with no handler attached is ignored.
/// </summary>
[TypeLibType(TypeLibTypeFlags.FHidden)]
[ClassInterface(ClassInterfaceType.None)]
public sealed class IActiveViewEvents_SinkHelper : ESRI.ArcGIS.Carto.IActiveViewEvents
{
  /// <summary>
  /// One delegate per callback. AfterDraw forwards the display and draw phase unchanged, and the
  /// other five forward no arguments.
  /// </summary>
  public IActiveViewEvents_AfterDrawEventHandler m_AfterDrawDelegate;
  public IActiveViewEvents_ContentsChangedEventHandler m_ContentsChangedDelegate;
  public IActiveViewEvents_ContentsClearedEventHandler m_ContentsClearedDelegate;
  public IActiveViewEvents_FocusMapChangedEventHandler m_FocusMapChangedDelegate;
  public IActiveViewEvents_SelectionChangedEventHandler m_SelectionChangedDelegate;
  public IActiveViewEvents_SpatialReferenceChangedEventHandler m_SpatialReferenceChangedDelegate;
  /// <summary>
  /// Holds the cookie from Advise. Unadvise must be given this same value to detach the sink.
  /// </summary>
  public int m_dwCookie;

  public void AfterDraw(ESRI.ArcGIS.Display.IDisplay Display, ESRI.ArcGIS.Carto.esriViewDrawPhase phase)
  {
    if ((m_AfterDrawDelegate != null))
    {
      m_AfterDrawDelegate(Display, phase);
      return;
    }
  }

  public void ContentsChanged()
  {
    if ((m_ContentsChangedDelegate != null))
    {
      m_ContentsChangedDelegate();
      return;
    }
  }

  public void ContentsCleared()
  {
    if ((m_ContentsClearedDelegate != null))
    {
      m_ContentsClearedDelegate();
      return;
    }
  }

  public void FocusMapChanged()
  {
    if ((m_FocusMapChangedDelegate != null))
    {
      m_FocusMapChangedDelegate();
      return;
    }
  }

  public void SelectionChanged()
  {
    if ((m_SelectionChangedDelegate != null))
    {
      m_SelectionChangedDelegate();
      return;
    }
  }

  public void SpatialReferenceChanged()
  {
    if ((m_SpatialReferenceChangedDelegate != null))
    {
      m_SpatialReferenceChangedDelegate();
      return;
    }
  }

  /// <summary>
  /// Internal, so only code in this assembly creates a sink. Nothing is wired at construction: the
  /// cookie is 0 and no delegate is set.
  /// </summary>
  internal IActiveViewEvents_SinkHelper()
  {
    m_dwCookie = 0;
    m_AfterDrawDelegate = null;
    m_ContentsChangedDelegate = null;
    m_ContentsClearedDelegate = null;
    m_FocusMapChangedDelegate = null;
    m_SelectionChangedDelegate = null;
    m_SpatialReferenceChangedDelegate = null;
  }
}
}
