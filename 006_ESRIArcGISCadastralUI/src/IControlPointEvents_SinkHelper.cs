/*
 * Takes the OnControlPointMatched COM callback and hands it to a single managed delegate held in a
 * public field.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  public sealed class IControlPointEvents_SinkHelper : IControlPointEvents
  {
    /// <summary>
    /// Connection-point cookie, zero until it is set; it is needed later to disconnect the sink.
    /// </summary>
    public int m_dwCookie;

    public IControlPointEvents_OnControlPointMatchedEventHandler m_OnControlPointMatchedDelegate;

    internal IControlPointEvents_SinkHelper()
    {
      this.m_dwCookie = 0;
      this.m_OnControlPointMatchedDelegate = null;
    }

    public void OnControlPointMatched()
    {
      // With no delegate assigned, the callback does nothing and cannot throw a
      // NullReferenceException.
      if (this.m_OnControlPointMatchedDelegate != null)
        this.m_OnControlPointMatchedDelegate();
    }
  }
}
