/*
 * Shows one portal group's details and the items shared with it, and runs the group actions
 * available to the signed-in user. On load the page binds the group, requests the group's details
 * so it can learn the user's membership, and searches the group's items 100 at a time. When the
 * details reply arrives, the page sets which action buttons are visible. Each action goes through
 * MapCenterEnvironment.OnlineSearch with a completion callback, which updates the buttons, shows a
 * message, or removes the group from the shared collection and navigates back. Opening and closing
 * the item details pane saves and restores row and column sizes in fields and in
 * MapCenterEnvironment.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using System.Web.Script.Serialization;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media.Imaging;
using Microsoft.Win32;
using System.Windows.Input;

namespace ESRI.ArcGIS.MapCenter
{
  public partial class GroupDetailsPage : Page
  {    
    /// <summary>
    /// The group being shown, which also becomes the DataContext on load; its UserMembership is
    /// replaced with the one from the group details reply.
    /// </summary>
    private OnlineSearchGroupItem _group = null;
    /// <summary>
    /// Collection supplied by the caller; RemoveGroup removes _group from it. When it is null,
    /// RemoveGroup does nothing, and a delete shows My Groups instead.
    /// </summary>
    private ObservableCollection<OnlineSearchGroupItem> _groups = null;
    /// <summary>
    /// The latest deserialized page of item results, which stays null until the first search reply
    /// parses. Paging reuses its Query and Num, sharing passes its Results, and unsharing removes
    /// entries from its Results.
    /// </summary>
    private OnlineSearchResponse _searchResult = null;

    /// <summary>
    /// Row0 height saved when the details pane opens, so closing the pane can restore the list's
    /// size.
    /// </summary>
    private GridLength _saveListHeight;
    /// <summary>
    /// Height of GroupTitleDetails measured on load, used as Row0's height while the details pane
    /// is open.
    /// </summary>
    private double _titleHeight;
    /// <summary>
    /// A non-empty query means the page was reached from a search, which selects the banner text.
    /// </summary>
    private string _query = null;

    public GroupDetailsPage(string query, object data, ObservableCollection<OnlineSearchGroupItem> groups)
    {
      // The group is cast with "as", and the real setup waits for Loaded so that control sizes
      // such as ActualHeight are available.
      InitializeComponent();
      this.FlowDirection = MapCenterEnvironment.FlowDirection;
      _query = query;
      _groups = groups;
      _group = (data as OnlineSearchGroupItem);      
      this.Loaded += new System.Windows.RoutedEventHandler(GroupDetailsPage_Loaded);
    }

    void GroupDetailsPage_Loaded(object sender, System.Windows.RoutedEventArgs e)
    {      
      this.DataContext = _group;

      // Starts with the "my group" text and switches to the plain group text when a search query
      // is present.
      String txt = Properties.Resources.MyGroup;
      if (!String.IsNullOrEmpty(_query))
        txt = Properties.Resources.Group;
      this.Banner.Init(_group.Title, txt, "", -1, -1, -1, 0);

      //
      // If we came in from a search, the group content is kind forward
      // so we need to get the real membershipt information for us.
      MapCenterEnvironment.OnlineSearch.FindGroup(_group.Id, new DownloadStringCompletedEventHandler2(GroupDetailsPage_DownloadGroupDetailsCompleted), _group.Id);
       
      // Hides Join before membership is known; the details reply can change this again.
      if (_group.IsInvitationOnly)
        JoinButton.Visibility = System.Windows.Visibility.Collapsed;
     
      // The height must be read before collapsing, because a collapsed WPF element reports an
      // ActualHeight of 0.
      _titleHeight = GroupTitleDetails.ActualHeight;
      GroupTitleDetails.Visibility = System.Windows.Visibility.Collapsed;
      // A stored height of 0 means no splitter drag has been saved yet, so the XAML default is
      // kept.
      if ((int)MapCenterEnvironment.GroupDetailsWindowHeight.Value != 0)
        Row0.Height = MapCenterEnvironment.GroupDetailsWindowHeight;
      // Setting IsChecked can raise Checked or Unchecked. UpdateIsViewOnly then sees the same
      // value as _group.IsViewOnly and sends no update.
      isViewOnlyCheckbox.IsChecked = _group.IsViewOnly;
      
      LoadGroupItems();
    }

    private void LoadGroupItems()
    {
      // For a group id abc this builds "(group:abc) AND (<DataFilter>)", so the global data filter
      // further limits the group's items.
      string searchQuery = "group:" + _group.Id;
      string searchText = "(" + searchQuery + ")";
      searchText = searchText + " AND (" + MapCenterEnvironment.DataFilter + ")";

      DoItemSearch(searchText, 0);
    }
    
    /// <summary>
    /// If the reply does not deserialize, or carries no membership, the method returns early and
    /// the buttons keep their load-time state.
    /// </summary>
    private void GroupDetailsPage_DownloadGroupDetailsCompleted(object sender, DownloadStringCompletedEventArgs2 e)
    {
      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        OnlineSearchGroupItem grp = ser.Deserialize<OnlineSearchGroupItem>(e.Result);
        _group.UserMembership = grp.UserMembership;
      }
      catch
      {
        return;
      }
      if (_group.UserMembership == null)
        return;

      // user is not an admin, they don't get all that great stuff.
      if (_group.CanManage == false)
        return;

      // user params
      MembersButton.Visibility = System.Windows.Visibility.Visible;
      // The later membership checks run in order and override these settings, so an owner ends
      // with Join hidden even though it is shown here.
      JoinButton.Visibility = System.Windows.Visibility.Visible;

      // Already a member of the group?
      if (string.Compare(_group.UserMembership.MemberType, "member", true) == 0)
      {
        LeaveButton.Visibility = System.Windows.Visibility.Visible;
        JoinButton.Visibility = System.Windows.Visibility.Collapsed;
        if (!_group.IsViewOnly)
          AddContentButton.Visibility = System.Windows.Visibility.Visible;
      }

      // A public group that is open to joining and has no membership for this user keeps Join
      // visible; an invitation-only group hides Join again.
      if (_group.IsPublic && !_group.IsInvitationOnly && string.Compare(_group.UserMembership.MemberType, "none", true) == 0)
      {
        JoinButton.Visibility = System.Windows.Visibility.Visible;
        LeaveButton.Visibility = System.Windows.Visibility.Collapsed;
      }
      else if (_group.IsInvitationOnly)
        JoinButton.Visibility = System.Windows.Visibility.Collapsed;

      // The owner check runs last so that its settings win, adding invite, delete, content, image
      // and view-only controls.
      if (string.Compare(_group.UserMembership.MemberType, "owner", true) == 0)
      {
        JoinButton.Visibility = System.Windows.Visibility.Collapsed;
        InviteButton.Visibility = System.Windows.Visibility.Visible;     
        DeleteButton.Visibility = System.Windows.Visibility.Visible;
        AddContentButton.Visibility = System.Windows.Visibility.Visible;
        ImageButton.Visibility = System.Windows.Visibility.Visible;
        isViewOnlyCheckbox.Visibility = System.Windows.Visibility.Visible;
      }
    }
    
    /// <summary>
    /// Appends sort, page size and start to the query. For example, startIndex 101 adds
    /// "&amp;num=100&amp;start=101", while 0 leaves start out.
    /// </summary>
    private void DoItemSearch(string searchText, int startIndex)
    {
      string finalqueryText = searchText;
      finalqueryText = finalqueryText + "&sortField=" + _group.SortField + "&sortOrder=" + _group.SortOrder;
      finalqueryText += "&num=100";
      if (startIndex > 0)
        finalqueryText = finalqueryText + "&start=" + startIndex.ToString();
      MapCenterEnvironment.OnlineSearch.DoSearch(finalqueryText, new DownloadStringCompletedEventHandler2(GroupDetailsPage_DownloadItemsCompleted));
    }

    private void Pager_PageClick(object sender, PageEventArgs e)
    {
      // Pager pages are zero-based and portal starts are one-based: page 2 with Num 100 requests
      // start 201.
      DoItemSearch(_searchResult.Query, (e.Page * _searchResult.Num) + 1);
    }

    private void GroupDetailsPage_DownloadItemsCompleted(object sender, DownloadStringCompletedEventArgs2 e)
    {
      
      // A reply that fails to parse leaves the previous list and pager unchanged.
      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        _searchResult = ser.Deserialize<OnlineSearchResponse>(e.Result);
      }
      catch
      {
        return;
      }

      this.ResultListBox.ItemsSource = _searchResult.Results;

      // Ceiling division: Total 250 with Num 100 gives 2, and the remainder of 50 raises it to 3.
      // Num 0 gives 0 pages.
      int pageCount = 0;
      if (_searchResult.Num > 0)
        pageCount = _searchResult.Total / _searchResult.Num;
        
      if ((_searchResult.Num > 0) && ((_searchResult.Total % _searchResult.Num) > 0))
        pageCount++;

      this.Pager.PageCount = pageCount;
      this.Pager.CurrentPage = 0;
      // Converts the one-based Start back to a page: Start 201 with Num 100 gives (200)/100 = 2.
      if (_searchResult.Num > 0)
        this.Pager.CurrentPage = (_searchResult.Start - 1) / _searchResult.Num;
      
    }

    private void OwnerButton_Click(object sender, System.Windows.RoutedEventArgs e)
    {
      var hyper = sender as HyperlinkButton;
      // Searches the main window for all items owned by the user named in the clicked link.
      var query = "owner:" + hyper.hyperlinkContentText.Text;
      var window =Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
      window.DoSearch(query, 0, false);  
    }

    private void AddButton_Click(object sender, System.Windows.RoutedEventArgs e)
    {
      // Selecting the row first makes SelectedItem the item whose Add button was clicked.
      var item = Utilities.GetParentOfType<ListBoxItem>(sender as DependencyObject);
      item.IsSelected = true;
      
      OnlineSearchItem osi = (OnlineSearchItem)this.ResultListBox.SelectedItem;
      if (osi == null)
        return;

      this.Cursor = System.Windows.Input.Cursors.Wait;
      var parentWindow = Utilities.GetParentOfType<System.Windows.Window>(sender as DependencyObject);
      // The host window is closed before the item is handed to the desktop app.
      parentWindow.Close();
      Utilities.AddArcGISOnlineItemToDesktopApp(osi);
    }

    private void Details_Click(object sender, System.Windows.RoutedEventArgs e)
    {
      
      var item = Utilities.GetParentOfType<ListBoxItem>((Button)sender);

      // A zero width means the pane is hidden, so the last saved pane width is restored.
      if ((int)Column3.Width.Value == 0)
        Column3.Width = MapCenterEnvironment.DetailsWindowWidth;

      this.ResultListBox.SelectedItem = item.DataContext;
      this.ItemDetailsControl.Visibility = System.Windows.Visibility.Visible;
      this.VSplitter.Visibility = System.Windows.Visibility.Visible;
      this.GroupTitleDetails.Visibility = System.Windows.Visibility.Visible;
      this.JoinGroup.Visibility = System.Windows.Visibility.Collapsed;
      this.Details.Visibility = System.Windows.Visibility.Collapsed;
      this.HSplitter.Visibility = System.Windows.Visibility.Collapsed;

      // Saved before Row0 shrinks to the title height, so ItemDetailsControl_Closed can restore
      // it.
      _saveListHeight = Row0.Height;

      Utilities.GetParentOfType<Page>(sender as DependencyObject);
      
      Row0.Height = new GridLength(_titleHeight);
      this.ResultListBox.ScrollIntoView(this.ResultListBox.SelectedItem);
    }

    void ItemDetailsControl_Closed(object sender, System.Windows.RoutedEventArgs e)
    {
      // Reverses Details_Click: restores the saved list height, hides the pane column, and brings
      // back the group sections.
      Row0.Height = _saveListHeight;
      Column3.Width = new GridLength(0);
      VSplitter.Visibility = System.Windows.Visibility.Collapsed;
      JoinGroup.Visibility = System.Windows.Visibility.Visible;
      Details.Visibility = System.Windows.Visibility.Visible;
      HSplitter.Visibility = System.Windows.Visibility.Visible;
      GroupTitleDetails.Visibility = System.Windows.Visibility.Collapsed;
    }


    private void Splitter_DragCompleted(object sender, System.Windows.Controls.Primitives.DragCompletedEventArgs e)
    {
      // Stored globally so the next page instance can restore this height on load.
      MapCenterEnvironment.GroupDetailsWindowHeight = Row0.Height;
    }

    private void VSplitter_DragCompleted(object sender, System.Windows.Controls.Primitives.DragCompletedEventArgs e)
    {
      // Stored globally so Details_Click can reopen the pane at this width.
      MapCenterEnvironment.DetailsWindowWidth = Column3.Width;
    }

    #region Group Operations
    
    private void Join_Button_Click(object sender, System.Windows.RoutedEventArgs e)
    {
      // If nobody is signed in to a built-in portal, a sign-in is started and its callback
      // refreshes the sign-in controls and then sends the join request, after sign-in finishes.
      if (string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.FullUserName)
          && MapCenterEnvironment.OnlineSearch.AuthenticationScheme == PortalAuthenticationScheme.BuiltIn)
        MapCenterEnvironment.OnlineSearch.SignIn(
         (ex) =>
          {
            var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
            window.UpdateSignInControls();
            MapCenterEnvironment.OnlineSearch.JoinGroup(_group.Id, new EventHandler<GroupOpEventArgs>(GroupDetailsPage_JoinGroupCompleted));
          });
      else
        MapCenterEnvironment.OnlineSearch.JoinGroup(_group.Id, new EventHandler<GroupOpEventArgs>(GroupDetailsPage_JoinGroupCompleted));
    }

    private void GroupDetailsPage_JoinGroupCompleted(object sender, GroupOpEventArgs e)
    {
      // update button state
      if (e.Error == null && e.result.Error == null)
        if (e.result.Success)
        {
          MessageBox.Show(Properties.Resources.JoinOk, Properties.Resources.JoinCaption);
          JoinButton.Visibility = System.Windows.Visibility.Collapsed;
          // Refreshes the main window's sign-in controls after a successful join.
          var window = Utilities.GetParentOfType<MapCenterWindow>(this);
          window.UpdateSignInControls();
          return; // success
        }

      // Otherwise fail
      StringBuilder sbb = new StringBuilder();
      sbb.AppendLine(Properties.Resources.JoinFail);
      // Each available error message is added after a blank line under the generic failure text.
      if (e.Error != null)
      {
        sbb.AppendLine();
        sbb.AppendLine(e.Error.Message);
      }
      if (e.result != null && e.result.Error != null)
      {
        sbb.AppendLine();
        sbb.AppendLine(e.result.Error.Message);
      }
      MessageBox.Show(sbb.ToString(), Properties.Resources.JoinCaption);
    }

    private void Leave_Button_Click(object sender, System.Windows.RoutedEventArgs e)
    {
      MapCenterEnvironment.OnlineSearch.LeaveGroup(_group.Id, new EventHandler<GroupOpEventArgs>(GroupDetailsPage_LeaveGroupCompleted));
    }

    private void GroupDetailsPage_LeaveGroupCompleted(object sender, GroupOpEventArgs e)
    {
      // On success the group leaves the caller's collection and navigation returns to the previous
      // page.
      if ((e.Error == null) && e.result.Success)
      {
        var window = Utilities.GetParentOfType<MapCenterWindow>(this);
        RemoveGroup(window);
        return;
      }
      string finalerr = Properties.Resources.LeaveGroupFail;
      // The full exception text, not just its message, is added to the failure text.
      if (e.Error != null)
        finalerr += "  " + e.Error.ToString();
      MessageBox.Show(finalerr, Properties.Resources.LeaveCaption);
    }

    private void Delete_Button_Click(object sender, System.Windows.RoutedEventArgs e)
    {
      var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
      string msg = string.Format(Properties.Resources.DeleteMsg, _group.Title);
      string caption = Properties.Resources.DeleteCaption;
      // Only Yes deletes; No, Cancel and closing the box all abort.
      if (MessageBox.Show(window, msg, caption, System.Windows.MessageBoxButton.YesNoCancel, System.Windows.MessageBoxImage.Question) != MessageBoxResult.Yes)
        return;

      MapCenterEnvironment.OnlineSearch.DeleteGroup(_group.Id, new EventHandler<GroupOpEventArgs>(GroupDetailsPage_DeleteGroupCompleted));
    }

    private void GroupDetailsPage_DeleteGroupCompleted(object sender, GroupOpEventArgs e)
    {
      if ((e.Error == null) && e.result.Success)
      {
        var window = Utilities.GetParentOfType<MapCenterWindow>(this);
        // With no caller collection there is nothing to remove from, so My Groups is shown
        // instead; RemoveGroup then returns at once.
        if (_groups == null)
          window.ShowMyGroups();
        RemoveGroup(window);

        return; //success
      }
      string finalerr = Properties.Resources.DeleteGroupFail;
      if (e.Error != null)
        finalerr += "  " + e.Error.ToString();
      MessageBox.Show(finalerr, Properties.Resources.DeleteCaption);
    }

    private void Invite_Button_Click(object sender, System.Windows.RoutedEventArgs e)
    {
      var inv = new InviteDialog(_group);
      var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
      inv.Owner = window;
      inv.ShowInTaskbar = false;
      inv.ShowDialog();
    }

    private void Add_Button_Click(object sender, System.Windows.RoutedEventArgs e)
    {
      var add = new ShareItemsDialog(_group, _searchResult.Results);      
      var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
      add.Owner = window;
      add.ShowInTaskbar = false;      
      add.ShowDialog();
    }

    private void RemoveGroup(MapCenterWindow mc)
    {
      if (_groups == null)
        return;

      // Going back leaves this page, and the newest back entry left after that is then removed
      // from the history.
      _groups.Remove(_group);
      if (mc.searchFrame.NavigationService.CanGoBack == true)
        mc.searchFrame.NavigationService.GoBack();

      if (mc.searchFrame.NavigationService.CanGoBack == true)
        mc.searchFrame.NavigationService.RemoveBackEntry();

    }

    private void Members_Button_Click(object sender, RoutedEventArgs e)
    {
      var mgrp = new GroupMembersDialog(_group);
      var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
      mgrp.Owner = window;
      mgrp.ShowInTaskbar = false;
      mgrp.ShowDialog();      
    }

    /// <summary>
    /// Handler for choosing a new image for the group
    /// </summary>
    /// <param name="sender">Sender object</param>
    /// <param name="e">Event arguments</param>
    private void Image_Click(object sender, RoutedEventArgs e)
    {
      OpenFileDialog fileBrowserDialog = new OpenFileDialog();
      fileBrowserDialog.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures);
      fileBrowserDialog.Multiselect = false;
      fileBrowserDialog.Title = Properties.Resources.ChooseImage;
      fileBrowserDialog.Filter = Properties.Resources.ImageSupportedTypes;
      if (fileBrowserDialog.ShowDialog() == true)
      {
        System.IO.Stream imageStream = null;
        try
        {
          imageStream = fileBrowserDialog.OpenFile();
          if (imageStream != null)
          {
            // Files over 1048576 bytes (1 MiB) are rejected, and focus returns to the image
            // button.
            if (imageStream.Length > 1048576L)
            {
              MessageBox.Show(Properties.Resources.ImageFileTooLarge, Properties.Resources.NewGroup, MessageBoxButton.OK, MessageBoxImage.Error);
              FocusManager.SetFocusedElement(this, ImageButton);
            }
            else
            {
              // The first stream is only used to build the local bitmap, and the using block
              // disposes it.
              using (imageStream)
              {
                new System.IO.StreamReader(imageStream);
                
                OnlineSearchGroupItem grp = null;
                // The group is taken from the DataContext, which Loaded set to _group; anything
                // else ends the handler.
                if (typeof(OnlineSearchGroupItem).IsInstanceOfType(this.DataContext))
                  grp = (OnlineSearchGroupItem)this.DataContext;
                if (grp == null)
                  return;
                          BitmapImage newImage = Utilities.createBitmap(imageStream);
                          var newFile = System.IO.Path.GetFileName(fileBrowserDialog.FileName);
                // A fresh stream from the same file is opened for the upload, since the first one
                // has already been read to build the bitmap.
                MapCenterEnvironment.OnlineSearch.UpdateGroupImage(grp, newFile, fileBrowserDialog.OpenFile(), (sender1, args) =>
                {
                  // The local thumbnail and file name change only after a successful upload.
                  if ((args.Error != null) || (args.result.Success == false))
                    return;
                  grp.TheThumbnail = newImage;
                  grp.Thumbnail = newFile;
                }
                );
              }
            }
          }
        }
        catch (Exception ex)
        {
          MessageBox.Show(ex.Message);
        }
      }
    }

    private void isViewOnlyCheckbox_Checked(object sender, System.Windows.RoutedEventArgs e)
    {
      UpdateIsViewOnly();
    }

    private void UpdateIsViewOnly()
    {
      // Both the Checked and Unchecked handlers route here. A request is sent only when the box
      // differs from the group's current flag.
      var isChecked = (isViewOnlyCheckbox.IsChecked == true);
      if (_group.IsViewOnly == isChecked)
        return; // no change

      // The local flag is set before the request is sent.
      _group.IsViewOnly = isChecked;
      MapCenterEnvironment.OnlineSearch.UpdateGroup(_group, new EventHandler<GroupOpEventArgs>(GroupDetailsPage_ViewOnlyGroupCompleted));
    }

    private void GroupDetailsPage_ViewOnlyGroupCompleted(object sender, GroupOpEventArgs e)
    {
      ;
    }

    private void isViewOnlyCheckbox_Unchecked(object sender, System.Windows.RoutedEventArgs e)
    {
      UpdateIsViewOnly();
    }

    #endregion
    

    private void RemoveItem_Button_Click(object sender, System.Windows.RoutedEventArgs e)
    {
      // The clicked button's row is located, and its DataContext gives the item to unshare from
      // this group.
      var relativeItem = Utilities.GetParentOfType<ListBoxItem>(sender as DependencyObject);
      if (relativeItem == null)
        return;
      OnlineSearchItem item = (OnlineSearchItem)relativeItem.DataContext;
      if (item == null)
        return;
      MapCenterEnvironment.OnlineSearch.UnshareItems(item.Id, _group.Id, new EventHandler<UnshareItemsEventArgs>(GroupDetailsPage_UnshareItemsCompleted));
    }

    private void GroupDetailsPage_UnshareItemsCompleted(object sender, UnshareItemsEventArgs e)
    {
      // On a transport error or a failed post the list is left unchanged.
      if (e.Error != null || e.Result.Results == null)
        return;

      // remove from the list
      List<OnlineSearchItem> toKill = new List<OnlineSearchItem>();
      // Every successful unshare result is matched to the listed items by id.
      foreach (var u in e.Result.Results)
      {
        if (u.Success == true)
          foreach (var item in _searchResult.Results)
          {
            if (u.ItemId == item.Id)
              toKill.Add(item);
          }
      }
      // Matches are collected first and removed afterwards, so Results is not modified while it is
      // being enumerated.
      foreach (var item in toKill)
        _searchResult.Results.Remove(item);
    }
  }
}
