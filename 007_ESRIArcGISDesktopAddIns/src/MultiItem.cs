using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Collections.ObjectModel;

namespace ESRI.ArcGIS.Desktop.AddIns
{
  /// <summary>
  /// This class is the base class for implementing the controller for a pop up context menu.
  /// </summary>
  [Rcw("MultiItem")]
  public abstract class MultiItem : System.IDisposable
  {
    private object _hook;
    private ReadOnlyCollection<Item> _items;
    private ItemCollection _itemsOnPopup;

    protected MultiItem()
    {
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
      if (disposing)
      {
        _items = null;
      }
    }
    #endregion

    #region internal properties/methods
    /// <summary>
    /// This is called each time the menu pops up. Bitmap handles from the previous popup are
    /// released first, then OnPopup fills a fresh collection. The returned count bounds the index
    /// argument of the item getters below. Those getters read the list built here, so a popup must
    /// have run first.
    /// </summary>
    internal int InternalOnPopup()
    {
      if (_items != null)
      {
        //release icon handles
        foreach (Item item in _items)
        {
          item.ReleaseBitmap();
        }
      }

      _itemsOnPopup = new ItemCollection();
      // The list is cleared while OnPopup runs, so IndexOf called from OnPopup searches the
      // collection being filled.
      _items = null;
      OnPopup(_itemsOnPopup);

      if (_itemsOnPopup == null)
        return 0;

      // AsReadOnly wraps the filled list. Clearing the fill field makes IndexOf search this list
      // from now on.
      _items = _itemsOnPopup.AsReadOnly();
      _itemsOnPopup = null;
      return _items.Count;
    }
    internal string InternalGetItemCaption(int index)
    {
      return _items[index].Caption;
    }
    internal string InternalGetItemMessage(int index)
    {
      return _items[index].Message;
    }
    internal bool InternalGetItemChecked(int index)
    {
      return _items[index].Checked;
    }
    internal bool InternalGetItemEnabled(int index)
    {
      return _items[index].Enabled;
    }
    internal bool InternalGetItemSeparator(int index)
    {
      return _items[index].BeginGroup;
    }
    internal string InternalGetItemHelpContextID(int index)
    {
      return _items[index].HelpContextID;
    }
    internal System.Drawing.Image InternalGetItemBitmap(int index)
    {
      return _items[index].Image;
    }
    internal void InternalSetItemBitmap(int index, int handle)
    {
      // The handle is stored so ReleaseBitmap can delete it at the next popup.
      _items[index].BitmapHandle = handle;
    }
    internal void InternalOnItemClick(int index)
    {
      // The item's own OnClick handlers run first. If any of them sets Handled to true,
      // MultiItem.OnClick is not called.
      HandledEventArgs e = new HandledEventArgs();
      e.Handled = false;
      _items[index].FireClick(e);
      if (!e.Handled)
        this.OnClick(_items[index]);
    }
    #endregion

    #region protected virtual methods
    protected virtual void OnPopup(ItemCollection items)
    {
    }
    protected virtual void OnClick(Item item)
    {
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
    /// <summary>
    /// Returns -1 for a null item or one not in the active list. The active list is the popup list
    /// once built, otherwise the list OnPopup is filling.
    /// </summary>
    protected int IndexOf(Item item)
    {
      if (item == null)
        return -1;

      if (_items != null)
        return _items.IndexOf(item);
      if (_itemsOnPopup != null)
        return _itemsOnPopup.IndexOf(item);
      return -1;
    }
    #endregion

    #region Item/ItemCollection classes
    /// <summary>
    /// A class containing information about an item displayed in a pop up of the <see cref="MultiItem"/> abstract class
    /// </summary>
    /// <remarks>
    /// This class implements the <see cref="System.IDisposable"/> interface. If you create any instances of this object, you should call its <see cref="System.IDisposable.Dispose">Dispose</see> method.
    /// </remarks>
    public class Item : System.IDisposable
    {
      /// <summary>
      /// Constructor
      /// </summary>
      public Item()
      {
        this.Enabled = true;
        this.Checked = false;
        this.BeginGroup = false;
        this.Image = null;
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
        if (disposing)
        {
          ReleaseBitmap();
        }
      }
      #endregion

      /// <summary>
      /// <para>Returns whether or not the item is enabled.</para>
      /// </summary>
      public bool Enabled
      {
        get;
        set;
      }

      /// <summary>
      /// <para>Returns whether or not the item is checked or unchecked.</para>
      /// </summary>
      public bool Checked
      {
        get;
        set;
      }

      /// <summary>
      /// <para>Returns whether or not the item should start a new group and has the item 
      /// separator drawn before it.</para>
      /// </summary>
      public bool BeginGroup
      {
        get;
        set;
      }

      /// <summary>
      /// <para>Returns an item's caption.</para>
      /// </summary>
      public string Caption
      {
        get;
        set;
      }

      /// <summary>
      /// <para>Returns an item's message text.</para>
      /// </summary>
      public string Message
      {
        get;
        set;
      }

      /// <summary>
      /// <para>Returns the item's object image.</para>
      /// </summary>
      public System.Drawing.Image Image
      {
        get;
        set;
      }

      public object Tag
      {
        get;
        set;
      }

      /// <summary>
      /// <para>Returns the item's helpfile context ID.</para>
      /// </summary>
      public string HelpContextID
      {
        get;
        set;
      }

      public event EventHandler<HandledEventArgs> OnClick;
      internal void FireClick(HandledEventArgs args)
      {
        if (OnClick != null)
          OnClick(this, args);
      }
      internal int BitmapHandle
      {
        get;
        set;
      }
      internal void ReleaseBitmap()
      {
        // Zero means no handle. Resetting it to zero keeps a second call from deleting the same
        // handle again.
        if (BitmapHandle != 0)
        {
          //release unmanaged memory
          Win32.DeleteObject(new IntPtr(BitmapHandle));
          BitmapHandle = 0;
        }
      }
    }

    /// <summary>
    /// The item collection of a pop up associated to the <see cref="MultiItem"/> class
    /// </summary>
    /// <remarks>
    /// This class inherits from the <see cref="Generic.List+{T}"/> class and is used to store <see cref="MultiItem.Item"/>'s stored in the popup of the <see cref="MultiItem"/>
    /// </remarks>
    public class ItemCollection : List<Item>
    {
      internal ItemCollection() //prevent outside usage
      {
      }
    }
    #endregion

  }
}
