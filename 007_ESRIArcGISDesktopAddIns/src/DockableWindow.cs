using System;

namespace ESRI.ArcGIS.Desktop.AddIns
{
  /// <summary>
  /// This class is the base class for implementing a dockable window.
  /// </summary>
  public abstract class DockableWindow : System.IDisposable
  {
    private object _hook;

    protected DockableWindow()
    {
      // Hook stays null when the hook stack is empty at construction.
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
    internal int InternalGetChildWnd()
    {
      // The handle is passed to the host as a 32-bit value. In a 64-bit process, ToInt32 throws
      // OverflowException for a handle outside the int range. The default OnCreateChild yields 0.
      return OnCreateChild().ToInt32();
    }

    #endregion

    #region protected virtual methods
    protected virtual System.IntPtr OnCreateChild()
    {
      return System.IntPtr.Zero;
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

    #endregion

  }

}
