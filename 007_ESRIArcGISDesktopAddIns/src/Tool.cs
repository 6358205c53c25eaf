/*
 * Base for an add-in tool that turns the raw integer mouse and key events given to its internal
 * entry points into event-argument objects and passes them to protected virtual handlers, which
 * subclasses override. The constructor takes its hook from the top of
 * AddInEntryPointManager.AddInHookStack. Before the enabled state is read, OnUpdate is called so
 * that a subclass can change Enabled first. A cursor set through Cursor or CursorHandle is stored
 * here and read back later through InternalGetCustomCursor.
 */
namespace ESRI.ArcGIS.Desktop.AddIns
{
  /// <summary>
  /// This class is the base class for implementing a Tool
  /// </summary>
  public abstract class Tool : System.IDisposable
  {
    /// <summary>
    /// Holds the object on top of the hook stack when the tool was built, or null if the stack was
    /// empty. Only the constructor assigns it.
    /// </summary>
    private object _hook;
    /// <summary>
    /// Becomes true on any CursorHandle assignment, even a zero handle, and nothing in this class
    /// resets it.
    /// </summary>
    private bool _bCustomCursor;
    private System.IntPtr _cursorHandle = System.IntPtr.Zero;

    /// <summary>
    /// Constructor
    /// </summary>
    protected Tool()
    {
      Enabled = true;

      // The count check keeps Peek from running on an empty stack. Peek reads the top entry
      // without removing it.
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
    /// OnUpdate runs before the read so that a subclass can set Enabled to match current
    /// conditions.
    /// </summary>
    internal bool InternalGetEnabled()
    {
      //ensure the latest state is received.
      OnUpdate();
      return Enabled;
    }
    internal bool InternalGetChecked()
    {
      //A Tool cannot be checked, always return false.
      return false;
    }
    /// <summary>
    /// pressState 0 is mouse down, 1 is mouse move and 2 is mouse up, as the host sends them. Any
    /// other value is ignored.
    /// </summary>
    internal void InternalMouseEvent(int pressState, int button, int shift, int x, int y)
    {
      // The argument object is built before the switch, so it is created even when pressState is
      // ignored.
      MouseEventArgs arg = new MouseEventArgs(button, shift, x, y);
      switch (pressState)
      {
        case 0:
          this.OnMouseDown(arg);
          break;
        case 1:
          this.OnMouseMove(arg);
          break;
        case 2:
          this.OnMouseUp(arg);
          break;
      }
    }
    internal void InternalKeyEvent(bool down, int key, int shift)
    {
      // The constructor takes shift before key, which is the reverse of this method's parameter
      // order.
      KeyEventArgs arg = new KeyEventArgs(shift, key);
      if (down)
        this.OnKeyDown(arg);
      else
        this.OnKeyUp(arg);
    }
    /// <summary>
    /// Writes cursor and returns true only when a custom cursor was set and its handle is nonzero.
    /// Otherwise cursor is left unchanged and false is returned. For example, after Cursor = null
    /// the flag is true but the handle is zero, so the result is false.
    /// </summary>
    internal bool InternalGetCustomCursor(ref int cursor)
    {
      if (_bCustomCursor == true && _cursorHandle != System.IntPtr.Zero)
      {
        cursor = _cursorHandle.ToInt32();
        return true;
      }
      return false;
    }

    #endregion

    #region protected virtual methods
    protected virtual void OnUpdate()
    {
    }
    protected internal virtual void OnActivate()
    {
    }
    protected internal virtual bool OnDeactivate()
    {
      // By default the tool allows itself to be deactivated.
      return true;
    }
    protected internal virtual void OnRefresh(int hDC)
    {
    }
    protected internal virtual void OnDoubleClick()
    {
    }
    /// <summary>
    /// OnContextMenu overrides.
    /// </summary>
    /// <param name="x">Describes the arguments</param>
    /// <param name="y">Describes the arguments</param>
    protected internal virtual bool OnContextMenu(int x, int y)
    {
      // By default this returns false.
      return false;
    }
    protected virtual void OnMouseDown(MouseEventArgs arg)
    {
    }
    protected virtual void OnMouseUp(MouseEventArgs arg)
    {
    }
    protected virtual void OnMouseMove(MouseEventArgs arg)
    {
    }
    protected virtual void OnKeyDown(KeyEventArgs arg)
    {
    }
    protected virtual void OnKeyUp(KeyEventArgs arg)
    {
    }
    #endregion

    #region protected properties/methods
    protected bool Enabled { get; set; }

    protected object Hook 
    {
      get 
      {
        return _hook;
      }   
    }

    protected System.Windows.Forms.Cursor Cursor
    {
      set
      {
        // A null cursor becomes a zero handle. That still marks a custom cursor as set, but
        // InternalGetCustomCursor will then report false.
        CursorHandle = (value != null) ? value.Handle : System.IntPtr.Zero;
      }
    }
    protected System.IntPtr CursorHandle
    {
      // Write-only. Every assignment sets the custom-cursor flag together with the handle.
      set 
      {
        _bCustomCursor = true;
        _cursorHandle = value; 
      }
    }

    private static bool CompareKeyModifier(System.Windows.Forms.Keys keyModifier, System.Windows.Forms.Keys testKey)
    {
      // True only if every bit of testKey is present. For example, Shift|Control tested against
      // Control gives Control == Control, which is true.
      return (keyModifier & testKey) == testKey;
    }
    #endregion

        protected class MouseEventArgs : System.Windows.Forms.MouseEventArgs
        {
            private System.Windows.Forms.Keys _KeyModifier;

            internal int NativeButton { get; private set; }

            internal int NativeShift { get; private set; }

            internal MouseEventArgs(int button, int shift, int x, int y)
                : base(WinFormUtil.TranslateMouseEvent(button), 1, x, y, 0)
            {
                this.NativeButton = button;
                this.NativeShift = shift;
                // Alt, Control and Shift read this translated value, not the inherited WinForms
                // state.
                _KeyModifier = WinFormUtil.TranslateShiftKey(shift);
            }
            public bool Alt
            {
                get
                {
                    return Tool.CompareKeyModifier(ModifierKeys, System.Windows.Forms.Keys.Alt);
                }
            }
            public bool Control
            {
                get
                {
                    return Tool.CompareKeyModifier(ModifierKeys, System.Windows.Forms.Keys.Control);
                }
            }
            public bool Shift
            {
                get
                {
                    return Tool.CompareKeyModifier(ModifierKeys, System.Windows.Forms.Keys.Shift);
                }
            }
            public System.Windows.Forms.Keys ModifierKeys
            {
                get
                {
                    return _KeyModifier;
                }
            }
        }

        protected class KeyEventArgs
        {
            private System.Windows.Forms.Keys _keyCode;
            private System.Windows.Forms.Keys _KeyModifier;

            internal int NativeShift { get; private set; }

            internal int NativeKey { get; private set; }

            internal KeyEventArgs(int shift, int key)
            {
                this.NativeShift = shift;
                this.NativeKey = key;
                // The raw key is cast straight to Keys without translation, unlike the shift value
                // on the next line.
                _keyCode = (System.Windows.Forms.Keys)key;
                _KeyModifier = WinFormUtil.TranslateShiftKey(shift);
            }
            public bool Alt
            {
                get
                {
                    return Tool.CompareKeyModifier(ModifierKeys, System.Windows.Forms.Keys.Alt);
                }
            }
            public bool Control
            {
                get
                {
                    return Tool.CompareKeyModifier(ModifierKeys, System.Windows.Forms.Keys.Control);
                }
            }
            public bool Shift
            {
                get
                {
                    return Tool.CompareKeyModifier(ModifierKeys, System.Windows.Forms.Keys.Shift);
                }
            }
            public System.Windows.Forms.Keys ModifierKeys
            {
                get
                {
                    return _KeyModifier;
                }
            }
            public System.Windows.Forms.Keys KeyCode
            {
                get
                {
                    return _keyCode;
                }
            }
        }
    }
}
