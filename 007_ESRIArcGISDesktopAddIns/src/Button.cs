using ESRI.ArcGIS.SystemUI;

namespace ESRI.ArcGIS.Desktop.AddIns
{
  /// <summary>
  /// This class is the base class for implementing a button in ArcGIS for Windows Desktop.
  /// </summary>
  [Rcw("Button")]
  public abstract class Button : System.IDisposable
  {
    private object _hook;
    private string _caption;
    private string _message;
    private string _tooltip;

    /// <summary>
    /// Constructor
    /// </summary>
    protected Button() 
    { 
      // A new button starts enabled and unchecked, and OnUpdate may change both before the host
      // reads them. The text fields start as empty strings rather than null.
      this.Enabled = true;
      this.Checked = false;
      _caption = string.Empty;
      _message = string.Empty;
      _tooltip = string.Empty;

      // The hook is read from the top of the add-in hook stack only when the stack has entries.
      // Otherwise Hook stays null, so subclasses must allow for a null hook.
      if (AddInEntryPointManager.AddInHookStack.Count > 0)
        _hook = AddInEntryPointManager.AddInHookStack.Peek();

    }

    #region IDisposable
    /// <summary>
    /// Disposes the button and any resources it may be holding
    /// </summary>
    public void Dispose()
    {
      //Dispose of unmanaged resources
      Dispose(true);
      //removes Finalize from objects Finalization queue and prevents it from being finalized. 
      System.GC.SuppressFinalize(this);
    }
    /// <summary>
    /// Disposes the <see cref="Button"/> instance and optionally disposes managed resources.
    /// </summary>
    /// <param name="disposing">true to dispose managed resources. false otherwise</param>
    protected virtual void Dispose(bool disposing)
    {
      //default implementation does nothing. Override to dispose of managed and unmanaged resources
    }
    #endregion

    #region internal properties/methods
    /// <summary>
    /// Returns the button's caption
    /// </summary>
    internal string InternalGetCaption()
    {
      return _caption;
    }
    /// <summary>
    /// Returns the buttons message. 
    /// </summary>
    internal string InternalGetMessage()
    {
      return _message;
    }
    /// <summary>
    /// Returns the tooltip text
    /// </summary>
    internal string InternalGetTooltip()
    {
      return _tooltip;
    }
    /// <summary>
    /// Used internally by ArcGIS to retrieve enabled state. 
    /// </summary>
    internal bool InternalGetEnabled()
    {
      //ensure the latest state is received. 
      OnUpdate();
      // OnUpdate runs on every enabled or checked query from the host. An override should
      // therefore be cheap and should set Enabled and Checked itself.
      return this.Enabled;
    }
    /// <summary>
    /// Used internally by ArcGIS to retrieve checked state. 
    /// </summary>
    internal bool InternalGetChecked()
    {
      //ensure the latest state is received. 
      OnUpdate();
      return this.Checked;
    }
    #endregion

    #region protected virtual methods
    /// <summary>
    /// Method is called when the button is clicked
    /// </summary>
    protected internal virtual void OnClick()
    {
    }
    /// <summary>
    /// Method is called when ArcGIS needs up to date state information for the tool.
    /// </summary>
    protected virtual void OnUpdate()
    {
    }
    #endregion

    #region protected properties/methods
    /// <summary>
    /// Sets whether or not the button is enabled.
    /// </summary>
    protected bool Enabled
    {
      get;
      set;
    }

    /// <summary>
    /// Sets whether or not the button is checked.
    /// </summary>
    protected bool Checked
    {
      get;
      set;
    }

    protected object Hook 
    {   get 
            {
                return _hook;
            }   
    }
    /// <summary>
    /// The caption of the button
    /// </summary>
    protected string Caption
    {
      get
      {
        return _caption;
      }
      set
      {
        // The value is stored as given. A null set here reaches the host as null, because the
        // empty-string default is applied only in the constructor.
        _caption = value;
      }
    }
    /// <summary>
    /// The message for the button
    /// </summary>
    protected string Message
    {
      get
      {
        return _message;
      }
      set
      {
        _message = value;
      }
    }
    /// <summary>
    /// The tooltip text for the button.
    /// </summary>
    protected string Tooltip
    {
      get
      {
        return _tooltip;
      }
      set
      {
        _tooltip = value;
      }
    }
    #endregion

  }
}
