using System;
using System.IO;

namespace ESRI.ArcGIS.Desktop.AddIns
{
  /// <summary>
  /// This class is the base class for implementing an extension
  /// </summary>
  public abstract class Extension : System.IDisposable
  {
    private object _hook;

    /// <summary>
    /// Constructor
    /// </summary>
    protected Extension()
    {
      // The extension starts Enabled. The default OnGetState and OnSetState read and write this
      // property.
      this.State = ExtensionState.Enabled;

      if (AddInEntryPointManager.AddInHookStack.Count > 0)
        _hook = AddInEntryPointManager.AddInHookStack.Peek();
    }

    #region IDisposable
    public void Dispose()
    {
      //Dispose of unmanaged resources
      Dispose(true);
      //removes Finalize from objects Finalization queue and prevents it from being finalized. 
      System.GC.SuppressFinalize(this);
    }
    protected virtual void Dispose(bool disposing)
    {
      //default implementation does nothing. Override to dispose of managed and unmanaged resources
    }
    #endregion

    #region internal properties/methods
    /// <summary>
    /// This replaces whatever hook the constructor took from the stack, so Hook can change after
    /// construction.
    /// </summary>
    internal void SetHook(object hook)
    {
        _hook = hook;
    }
    #endregion

    #region protected virtual methods
    protected internal virtual void OnStartup()
    {
    }
    protected internal virtual void OnShutdown()
    {
    }
    protected internal virtual void OnLoad(Stream inStrm)
    {
    }
    protected internal virtual void OnSave(Stream outStrm)
    {
    }
    protected internal virtual ExtensionState OnGetState()
    {
      return this.State;
    }
    /// <summary>
    /// The default accepts any state and reports success. An override that returns without
    /// assigning State leaves the previous state in place.
    /// </summary>
    protected internal virtual bool OnSetState(ExtensionState state)
    {
      this.State = state;
      return true;
    }
    #endregion

    #region protected properties/methods
    protected object Hook 
    {   
      get 
            {
                return _hook;
            }   
    }
    protected ExtensionState State { get; set; }
    #endregion
  }
}
