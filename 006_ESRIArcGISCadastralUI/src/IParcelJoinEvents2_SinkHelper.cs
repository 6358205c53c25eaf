/*
 * Passes each of the four IParcelJoinEvents2 COM callbacks to its own managed delegate field. A
 * callback whose field is null does nothing. The start-joining and end-joining callbacks hand
 * their integer result code on unchanged.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
  [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
  public sealed class IParcelJoinEvents2_SinkHelper : IParcelJoinEvents2
  {
    /// <summary>
    /// Connection-point cookie, zero until it is set; it is needed later to disconnect this sink.
    /// </summary>
    public int m_dwCookie;

    public IParcelJoinEvents2_OnJoinLinkAddedEventHandler m_OnJoinLinkAddedDelegate;
    public IParcelJoinEvents2_OnJoinEventHandler m_OnJoinDelegate;
    public IParcelJoinEvents2_OnStartJoiningEventHandler m_OnStartJoiningDelegate;
    public IParcelJoinEvents2_OnEndJoiningEventHandler m_OnEndJoiningDelegate;

    /// <summary>
    /// All handlers start null, and callers attach them by assigning these fields after
    /// construction.
    /// </summary>
    internal IParcelJoinEvents2_SinkHelper()
    {
      this.m_dwCookie = 0;
      this.m_OnJoinLinkAddedDelegate = null;
      this.m_OnJoinDelegate = null;
      this.m_OnStartJoiningDelegate = null;
      this.m_OnEndJoiningDelegate = null;
    }

    public void OnJoinLinkAdded()
    {
      if (this.m_OnJoinLinkAddedDelegate != null)
        this.m_OnJoinLinkAddedDelegate();
    }

    public void OnJoin()
    {
      if (this.m_OnJoinDelegate != null)
        this.m_OnJoinDelegate();
    }

    /// <summary>
    /// hResStartJoin reaches the handler exactly as received and is not checked here.
    /// </summary>
    public void OnStartJoining(int hResStartJoin)
    {
      if (this.m_OnStartJoiningDelegate != null)
        this.m_OnStartJoiningDelegate(hResStartJoin);
    }

    public void OnEndJoining(int hResStopJoin)
    {
      if (this.m_OnEndJoiningDelegate != null)
        this.m_OnEndJoiningDelegate(hResStopJoin);
    }
  }
}
