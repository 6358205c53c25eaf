/*
 * Passes each parcel-edit callback on to a matching delegate held in a public field, and does
 * nothing when that field is null. Five of the callbacks return void. OnGridCellEdit is the only
 * one that hands back a value, which it takes from its delegate. Every field starts as null or
 * zero, so a new sink ignores all events until a caller assigns delegates.
 */
namespace ESRI.ArcGIS.CadastralUI
{
using System.Runtime.InteropServices;

[TypeLibType(TypeLibTypeFlags.FHidden)]
[ClassInterface(ClassInterfaceType.None)]
public sealed class IParcelEditEvents_SinkHelper : IParcelEditEvents
{
  public IParcelEditEvents_OnStartParcelEditingEventHandler m_OnStartParcelEditingDelegate;
  public IParcelEditEvents_OnBeforeStopParcelEditingEventHandler m_OnBeforeStopParcelEditingDelegate;
  public IParcelEditEvents_OnAfterStopParcelEditingEventHandler m_OnAfterStopParcelEditingDelegate;
  public IParcelEditEvents_OnBeforeSwitchParcelEditModeEventHandler m_OnBeforeSwitchParcelEditModeDelegate;
  public IParcelEditEvents_OnAfterSwitchParcelEditModeEventHandler m_OnAfterSwitchParcelEditModeDelegate;
  public IParcelEditEvents_OnGridCellEditEventHandler m_OnGridCellEditDelegate;
  /// <summary>
  /// Set to 0 by the constructor; no method in this class uses it.
  /// </summary>
  public int m_dwCookie;

  public void OnStartParcelEditing(esriParcelEditMode eParcelEditMode)
  {
    if ((m_OnStartParcelEditingDelegate != null))
    {
      m_OnStartParcelEditingDelegate(eParcelEditMode);
      return;
    }
  }

  /// <summary>
  /// Save is passed through as given; because the method returns nothing, the delegate has no way
  /// to send a changed value back.
  /// </summary>
  public void OnBeforeStopParcelEditing(bool Save)
  {
    if ((m_OnBeforeStopParcelEditingDelegate != null))
    {
      m_OnBeforeStopParcelEditingDelegate(Save);
      return;
    }
  }

  public void OnAfterStopParcelEditing()
  {
    if ((m_OnAfterStopParcelEditingDelegate != null))
    {
      m_OnAfterStopParcelEditingDelegate();
      return;
    }
  }

  public void OnBeforeSwitchParcelEditMode(esriParcelEditMode eParcelEditMode)
  {
    if ((m_OnBeforeSwitchParcelEditModeDelegate != null))
    {
      m_OnBeforeSwitchParcelEditModeDelegate(eParcelEditMode);
      return;
    }
  }

  public void OnAfterSwitchParcelEditMode()
  {
    if ((m_OnAfterSwitchParcelEditModeDelegate != null))
    {
      m_OnAfterSwitchParcelEditModeDelegate();
      return;
    }
  }

  /// <summary>
  /// Returns whatever the delegate returns for this Row, Column and inValue. With no delegate it
  /// returns null, not the incoming inValue.
  /// </summary>
  public object OnGridCellEdit(int Row, int Column, object inValue)
  {
    if ((m_OnGridCellEditDelegate != null))
      return m_OnGridCellEditDelegate(Row, Column, inValue);
    else
      return null;
  }

  /// <summary>
  /// Internal, so code outside this assembly cannot create this sink.
  /// </summary>
  internal IParcelEditEvents_SinkHelper()
  {
    m_dwCookie = 0;
    m_OnStartParcelEditingDelegate = null;
    m_OnBeforeStopParcelEditingDelegate = null;
    m_OnAfterStopParcelEditingDelegate = null;
    m_OnBeforeSwitchParcelEditModeDelegate = null;
    m_OnAfterSwitchParcelEditModeDelegate = null;
    m_OnGridCellEditDelegate = null;
  }
}
}
