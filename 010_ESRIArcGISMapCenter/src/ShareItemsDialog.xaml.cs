/*
 * Lets the signed-in user set a group's access and pick which of their own items are shared with
 * it. On load, the dialog fills the access controls from the group, then requests the user's root
 * content and every folder's content, keeps items that pass Utilities.IsValidItem, and flags those
 * already in the group. On OK, it updates the group's access, counts items whose flag differs from
 * group membership, and sends unshare then share requests. Each completion adjusts the caller's
 * collection of group items and decrements the pending count. The dialog closes with a true result
 * when the count reaches zero.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Effects;
using System.Resources;
using System.Web;
using ESRI.ArcGIS.MapCenter;
using System.Web.Script.Serialization;

namespace ESRI.ArcGIS.MapCenter
{
  public partial class ShareItemsDialog
  {
    /// <summary>
    /// The caller's group object; OnOkClick changes its Access, IsPublic and IsInvitationOnly
    /// directly before sending it to UpdateGroup.
    /// </summary>
    private OnlineSearchGroupItem _group;
    private ObservableCollection<OnlineUserItem> _userItems;
    /// <summary>
    /// The caller's collection of items in the group; share and unshare completions add to it and
    /// remove from it in place.
    /// </summary>
    private ObservableCollection<OnlineSearchItem> _itemsInGroup;
    /// <summary>
    /// Number of share and unshare requests still awaiting a completion callback.
    /// </summary>
    private int _totalCallbacks;

    public ShareItemsDialog(OnlineSearchGroupItem group, ObservableCollection<OnlineSearchItem> items)
    {
      InitializeComponent();
      _group = group;
      _itemsInGroup = items;
      FlowDirection = MapCenterEnvironment.FlowDirection;
      ResizeMode = ResizeMode.NoResize;
      WindowStartupLocation = WindowStartupLocation.CenterOwner;

      Loaded += ShareItemsDialog_Loaded;
    }
    public bool CanShareGroupPublic
    {
      get
      {
        // Public sharing is refused only for a named multi-tenant organization that disallows
        // public sharing and a user whose role is not "account_admin"; in every other case it is
        // allowed.
        if (MapCenterEnvironment.OnlineSearch.Organization != null && MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant
          && !string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name) && !MapCenterEnvironment.OnlineSearch.Organization.CanSharePublic
          && MapCenterEnvironment.OnlineSearch.User.Role != "account_admin")
        {
          return false;
        }
        return true;
      }
    }
    private void ShareItemsDialog_Loaded(object sender, RoutedEventArgs e)
    {
      // Closing at once when nobody is signed in keeps the rest of the handler from making portal
      // calls.
      if (!MapCenterEnvironment.OnlineSearch.IsSignedIn())
      {
        Close();
        return;
      }
      PublicCheckbox.IsChecked = _group.DisplayAccess == "Public group";
      ApplyCheckbox.IsChecked = !_group.IsInvitationOnly;

      // Only the group owner gets editable access controls; for anyone else both checkboxes are
      // disabled below, though item selection stays available.
      if (_group.Owner == MapCenterEnvironment.OnlineSearch.OwnerName)
      {
        if (PublicCheckbox.IsChecked == false)
        {
          ApplyCheckbox.IsEnabled = false;
        }

        // In a named multi-tenant organization, the public checkbox is replaced by the
        // organization/public/private radio buttons, and the public button is shown only if
        // CanShareGroupPublic allows it.
        if (MapCenterEnvironment.OnlineSearch.Organization != null && MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant
          && !string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name))
        {
          OrganizationButton.Content = MapCenterEnvironment.OnlineSearch.Organization.Name;

          PublicCheckbox.Visibility = System.Windows.Visibility.Collapsed;
          OrganizationStack.Visibility = System.Windows.Visibility.Visible;
          if (CanShareGroupPublic)
          {
            PublicButton.Visibility = System.Windows.Visibility.Visible;
          }

          // Any Access value other than "account" or "public" selects the private button.
          if (_group.Access == "account")
          {
            OrganizationButton.IsChecked = true;
          }
          else if (_group.Access == "public")
          {
            PublicButton.IsChecked = true;
          }
          else
          {
            PrivateButton.IsChecked = true;
          }

          // A private group cannot let users apply to join, so the apply checkbox is cleared and
          // locked.
          if (PrivateButton.IsChecked == true)
          {
            ApplyCheckbox.IsEnabled = false;
            ApplyCheckbox.IsChecked = false;
          }
        }
      }
      else
      {
        PublicCheckbox.IsEnabled = false;
        ApplyCheckbox.IsEnabled = false;
      }

      // Content arrives asynchronously; MapCenter_DownloadMyContentCompleted fills the list when
      // it does.
      MapCenterEnvironment.OnlineSearch.FindUserContent(new DownloadStringCompletedEventHandler2(MapCenter_DownloadMyContentCompleted));
    }
    private void MapCenter_DownloadMyContentCompleted(object sender, DownloadStringCompletedEventArgs2 e)
    {
      OnlineUserContentResponse searchResult;

      try
      {
        JavaScriptSerializer _js = new JavaScriptSerializer();
        // If the response does not deserialize, the error is traced and the list stays empty.
        searchResult = _js.Deserialize<OnlineUserContentResponse>(e.Result);
      }
      catch (Exception error)
      {
        Trace.WriteLine(error.Message);
        return;
      }

      ObservableCollection<OnlineUserItem> goodItems = new ObservableCollection<OnlineUserItem>();
      foreach (OnlineUserItem item in searchResult.Items)
      {
        if (Utilities.IsValidItem(item.Type))
        {
          goodItems.Add(item);
        }
      }

      // With no folders, the root items are shown at once; otherwise binding waits until every
      // folder response has arrived.
      if (searchResult.Folders.Count == 0)
      {
        ResultListBox.ItemsSource = goodItems;
        _userItems = goodItems;
        ShowItems();
      }

      // This counter is captured by each folder callback and counts responses; with 3 folders the
      // list is bound on the third response.
      int foundFolder = 0;
      foreach (OnlineFolder folder in searchResult.Folders)
      {
        // The folder id is passed as user state and read back as eFolder.UserState, so each item
        // remembers the folder that share and unshare requests need.
        MapCenterEnvironment.OnlineSearch.FindUserContentInFolder(folder.Id, (object senderFolder, DownloadStringCompletedEventArgs2 eFolder) =>
        {
          foundFolder++;
          OnlineUserContentResponse searchResultFolder;
          try
          {
            JavaScriptSerializer _js = new JavaScriptSerializer();
            searchResultFolder = _js.Deserialize<OnlineUserContentResponse>(eFolder.Result);
          }
          catch (Exception error)
          {
            Trace.WriteLine(error.Message);
            // A folder that fails to deserialize has already been counted, so this return also
            // skips the final binding check.
            return;
          }

          foreach (OnlineUserItem itemFolder in searchResultFolder.Items)
          {
            if (Utilities.IsValidItem(itemFolder.Type))
            {
              itemFolder.FolderId = eFolder.UserState as string;
              // Folder items are added to the same collection as the root items, so the bound list
              // holds all valid items together.
              goodItems.Add(itemFolder);
            }
          }

          if (foundFolder == searchResult.Folders.Count)
          {
            ResultListBox.ItemsSource = goodItems;
            _userItems = goodItems;
            ShowItems();
          }
        }, folder.Id);
      }
    }
    private void ShowItems()
    {
      // Compares every group item with every listed item by Id, so cost grows with the product of
      // both counts.
      foreach (OnlineSearchItem item in _itemsInGroup)
      {
        foreach (OnlineUserItem userItem in ResultListBox.Items)
        {
          if (item.Id == userItem.Id)
          {
            userItem.ItemInGroup = true;
          }
        }
      }
    }
    private void Pager_PageClick(object sender, PageEventArgs e)
    {
    }
    private void OnCancelClick(object sender, RoutedEventArgs e)
    {
      Close();
    }
    private void OnOkClick(object sender, RoutedEventArgs e)
    {
      // The group's public state is read before any change, so the checkbox path below can tell
      // whether it was toggled.
      bool publicAccess = _group.Access == "public";

      if (MapCenterEnvironment.OnlineSearch.Organization != null && MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant
        && !string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name))
      {
        if (OrganizationButton.IsChecked == true)
        {
          _group.Access = "account";
        }
        else if (PublicButton.IsChecked == true)
        {
          _group.Access = "public";
        }
        else
        {
          _group.Access = "private";
        }
        _group.IsPublic = PublicButton.IsChecked == true;
        _group.IsInvitationOnly = (ApplyCheckbox.IsChecked == false);
        // In the organization layout, the group update is sent on every OK, whether or not the
        // radio selection changed.
        MapCenterEnvironment.OnlineSearch.UpdateGroup(_group, null);
      }
      else
      {
        // Outside an organization, the group is updated only when the public checkbox differs from
        // the earlier state; for example, Access "private" with the box checked becomes "public"
        // with IsPublic true.
        if (PublicCheckbox.IsChecked != publicAccess)
        {
          if (PublicCheckbox.IsChecked == true)
          {
            _group.Access = "public";
          }
          else
          {
            _group.Access = "private";
          }

          _group.IsPublic = PublicCheckbox.IsChecked == true;
          _group.IsInvitationOnly = (ApplyCheckbox.IsChecked == false);
          MapCenterEnvironment.OnlineSearch.UpdateGroup(_group, null);
        }
      }

      // Every pending request is counted before any is sent, so the counter starts at the full
      // total; two newly flagged items and one cleared item give 3.
      foreach (OnlineUserItem item in ResultListBox.Items)
      {
        bool itemInGroupList = ItemInGroupList(item);

        if ((item.ItemInGroup && !itemInGroupList))
        {
          _totalCallbacks++;
        }
        if ((!item.ItemInGroup && itemInGroupList))
        {
          _totalCallbacks++;
        }
      }

      if (_totalCallbacks == 0)
      {
        // With nothing to share or unshare, the dialog closes at once with a false result.
        DialogResult = false;
        Close();
        return;
      }

      foreach (OnlineUserItem item in ResultListBox.Items)
      {
        bool itemInGroupList = ItemInGroupList(item);

        if ((!item.ItemInGroup && itemInGroupList))
        {
          MapCenterEnvironment.OnlineSearch.UnshareItem(item.Id, item.FolderId, _group.Id, UnshareItemCompleted);
        }
      }

      foreach (OnlineUserItem item in ResultListBox.Items)
      {
        bool itemInGroupList = ItemInGroupList(item);

        if ((item.ItemInGroup && !itemInGroupList))
        {
          // The item's own public or organization access is passed along with the group id.
          MapCenterEnvironment.OnlineSearch.ShareItem(item.Id, item.FolderId, item.Access == "public", item.Access == "account", _group.Id, ShareItemCompleted);
        }
      }
    }
    private void ShareItemCompleted(object sender, ShareItemEventArgs e)
    {
      if (e.Error == null)
      {
        // A response that carries a portal error shows a message and returns before the counter is
        // decremented; a transport error (e.Error set) skips straight to the decrement.
        if (e.Result.Error != null)
        {
          StringBuilder sb = new StringBuilder();
          sb.AppendLine(Properties.Resources.ShareItemFailed);
          sb.AppendLine();
          sb.AppendLine(e.Result.Error.Message);
          MessageBox.Show(sb.ToString(), Properties.Resources.ShareItem, MessageBoxButton.OK, MessageBoxImage.Error);
          return;
        }
        else
        {
          foreach (OnlineUserItem item in ResultListBox.Items)
          {
            if (item.Id == e.Result.ItemId)
            {
              // A successful share adds a copy of the matching user item to the caller's group
              // collection.
              OnlineSearchItem newItem = new OnlineSearchItem(item);
              _itemsInGroup.Add(newItem);
            }
          }
        }
      }

      // The last outstanding callback closes the dialog with a true result.
      if (--_totalCallbacks == 0)
      {
        DialogResult = true;
        Close();
      }
    }
    private void UnshareItemCompleted(object sender, UnshareItemEventArgs e)
    {
      if (e.Error == null)
      {
        if (e.Result.Error != null)
        {
          StringBuilder sb = new StringBuilder();
          sb.AppendLine(Properties.Resources.ShareItemFailed);
          sb.AppendLine();
          sb.AppendLine(e.Result.Error.Message);
          MessageBox.Show(sb.ToString(), Properties.Resources.ShareItem, MessageBoxButton.OK, MessageBoxImage.Error);
          return;
        }
        else
        {
          foreach (OnlineSearchItem item in _itemsInGroup)
          {
            if (item.Id == e.Result.ItemId)
            {
              _itemsInGroup.Remove(item);
              // Leaving the loop right after the removal is required, because continuing to
              // enumerate a collection that has just changed throws.
              break;
            }
          }
        }
      }

      if (--_totalCallbacks == 0)
      {
        DialogResult = true;
        Close();
      }
    }

    /// <summary>
    /// Membership is a linear search of the group collection by Id.
    /// </summary>
    private bool ItemInGroupList(OnlineUserItem userItem)
    {
      foreach (OnlineSearchItem item in _itemsInGroup)
      {
        if (item.Id == userItem.Id)
          return true;
      }

      return false;
    }

    private void RadioButton_Checked(object sender, RoutedEventArgs e)
    {
      // Selecting private disables the apply checkbox, and disabling it also clears it so OK saves
      // the group as invitation-only.
      ApplyCheckbox.IsEnabled = (PrivateButton.IsChecked != true);
      if (!ApplyCheckbox.IsEnabled)
      {
        ApplyCheckbox.IsChecked = false;
      }
    }

    private void PublicCheckbox_Checked(object sender, RoutedEventArgs e)
    {
      // An unchecked public checkbox disables and clears the apply checkbox, matching the check
      // applied on load.
      ApplyCheckbox.IsEnabled = (PublicCheckbox.IsChecked == true);
      if (!ApplyCheckbox.IsEnabled)
      {
        ApplyCheckbox.IsChecked = false;
      }
    }
  }
}
