using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using ESRI.ArcGIS.SystemUI;

namespace ESRI.ArcGIS.Desktop.AddIns
{
  /// <summary>
  /// This class is the base class for implementing a combo box in ArcGIS for Windows Desktop.
  /// </summary>
  [Rcw("ComboBox")]
  public abstract class ComboBox : System.IDisposable
  {
    private ItemCollection _items;
    private object _hook;
    private IComboBoxHook _comboBoxHook;

    /// <summary>
    /// Constructor
    /// </summary>
    protected ComboBox()
    {
      Enabled = true;

      // An IComboBoxHook on the stack is kept for all list and value operations. Hook exposes its
      // inner hook, or the wrapper itself when the inner hook is null. Without an IComboBoxHook,
      // every list operation below does nothing and reads return 0 or an empty string.
      if (AddInEntryPointManager.AddInHookStack.Count > 0)
      {
        _hook = AddInEntryPointManager.AddInHookStack.Peek();
        if (_hook != null && _hook is IComboBoxHook)
        {
          _comboBoxHook = (IComboBoxHook)_hook;
          _hook = _comboBoxHook.Hook != null ? _comboBoxHook.Hook : _hook;
        }
      }

      _items = new ItemCollection();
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
    internal bool InternalGetEnabled()
    {
      //ensure the latest state is received. 
      OnUpdate();
      return Enabled;
    }
    internal bool InternalGetChecked()
    {
      //A combo box cannot be checked, always return false.
      return false;
    }
    #endregion

    #region protected virtual methods
    protected internal virtual void OnEditChange(string editString)
    {
    }
    protected internal virtual void OnSelChange(int cookie)
    {
    }

    protected internal virtual void OnUpdate()
    {
    }
    protected internal virtual void OnFocus(bool set)
    {
    }
    protected internal virtual void OnEnter()
    {
    }
    #endregion

    #region protected methods
    /// <summary>
    /// add an item with a tag into a combobox
    /// </summary>
    /// <param name="str">item string to add</param>
    /// <param name="tag">object associated to the item</param>
    /// <returns>The cookie of added item</returns>
    protected int Add(string str, object tag)
    {
      // With no combo box hook, nothing is added and 0 is returned. Selected uses the same value
      // for no selection.
      if (_comboBoxHook == null)
        return 0;

      // The host assigns the cookie, and it becomes the dictionary key. A cookie already present
      // makes Dictionary.Add throw ArgumentException, and by then the host list already holds the
      // string.
      int iCookie = _comboBoxHook.Add(str);

      ComboBox.Item item = new ComboBox.Item { Caption = str, Tag = tag, Cookie = iCookie };
      if (_items != null)
        _items.Add(iCookie, item);

      return iCookie;
    }
    /// <summary>
    /// add an item into a combobox
    /// </summary>
    /// <param name="str">item string to add</param>
    /// <returns>The cookie of added item</returns>
    protected int Add(string str)
    {
      return Add(str, null);
    }
    /// <summary>
    /// Remove an item from a combobox
    /// </summary>
    /// <param name="cookie">the cookie to remove</param>
    protected void Remove(int cookie)
    {
      if (_comboBoxHook == null)
        return;
      // The host list is changed first. Removing an unknown cookie from the dictionary returns
      // false without throwing.
      _comboBoxHook.Remove(cookie);
      if (_items != null)
        _items.Remove(cookie);
    }
    protected void Clear()
    {
      if (_comboBoxHook == null)
        return;
      _comboBoxHook.Clear();
      if (_items != null) _items.Clear();
    }
    /// <summary>
    /// Select a particular item
    /// </summary>
    /// <param name="cookie">the cookie you want to select</param>
    protected void Select(int cookie)
    {
      if (_comboBoxHook == null)
        return;
      // The selection lives only in the host, and Selected reads it back from there.
      _comboBoxHook.Select(cookie);
    }
    /// <summary>
    /// get an item
    /// </summary>
    /// <param name="cookie">the cookie of item want to get</param>
    /// <returns>the item</returns>
    protected Item GetItem(int cookie)
    {
      // The indexer throws KeyNotFoundException for a cookie that was never added, or was already
      // removed or cleared.
      if (_items != null)
        return _items[cookie];
      return null;
    }
    #endregion

    #region protected properties
    /// <summary>
    /// Gets/sets the value of the combo box. This will also set the tip text for the toolbar item. 
    /// </summary>
    /// <remarks>
    /// If the value has been added to the list it will be selected in the combobox.
    /// </remarks>
    protected string Value
    {
      get
      {
        if (_comboBoxHook == null)
          return string.Empty;
        return _comboBoxHook.Value;
      }
      set
      {
        if (_comboBoxHook == null)
          return;
        _comboBoxHook.Value = value;
      }
    }
    /// <summary>
    /// returns the selected cookie in the combobox or 0 if none selected
    /// </summary>
    protected int Selected
    {
      get
      {
        if (_comboBoxHook == null)
          return 0;
        return _comboBoxHook.Selected;
      }
    }
    /// <summary>
    /// The enabled status of the <see cref="ComboBox"/>
    /// </summary>
    protected bool Enabled
    {
      get;
      set;
    }

    protected object Hook
    {
      get
      {
        return _hook;
      }
    }

    /// <summary>
    /// The collection of Items within the combobox
    /// </summary>
    protected ReadOnlyCollection<Item> items
    {
      get
      {
        // A new list is built on every read, so the result is a snapshot that later Add, Remove or
        // Clear calls do not change. Dictionary enumeration order is not guaranteed to match
        // insertion order.
        List<Item> newItems = new List<Item>();
        foreach (Item item in _items.Values)
        {
          newItems.Add(item);
        }

        return new ReadOnlyCollection<Item>(newItems);
      }
    }

    #endregion

    #region Item/ItemCollection class
    /// <summary>
    /// A class containing information about an item displayed in the <see cref="ComboBox"/>
    /// </summary>
    /// <remarks>
    /// This class implements the <see cref="System.IDisposable"/> interface. If you create any instances of this object, 
    /// you should call its <see cref="System.IDisposable.Dispose">Dispose</see> method.
    /// </remarks>
    protected class Item : System.IDisposable
    {
      /// <summary>
      /// Constructor
      /// </summary>
      internal Item()
      {
      }

      /// <value>The caption.</value>
      public string Caption
      {
        get;
        internal set;
      }

      /// <value>The tag.</value>
      public object Tag
      {
        get;
        internal set;
      }
      /// <summary>
      /// The cookie associated to the item in the comboBox
      /// </summary>
      /// <value>The cookie.</value>
      public int Cookie
      {
        get;
        internal set;
      }

      public void Dispose()
      { }

      protected virtual void Dispose(bool value)
      { }

    }

    /// <summary>
    /// The item collection in the <see cref="ComboBox"/>
    /// </summary>
    /// <remarks>
    /// This class inherits from the <see cref="Generic.Dictionary+{TKey,TValue}"/> class and is used to store <see cref="ComboBox.Item"/>'s in the <see cref="ComboBox"/>
    /// </remarks>
    protected class ItemCollection : Dictionary<int, ComboBox.Item>
    {
      internal ItemCollection() //prevent outside usage
      {
      }
    }
    #endregion


  }
}
