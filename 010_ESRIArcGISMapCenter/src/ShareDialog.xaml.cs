/*
 * Runs a dialog for choosing who can see one of the user's items: everyone, the user's
 * organization, and any of the user's groups that allow sharing. On load it shows the item's
 * current access, then fetches the user's groups and, once those are bound, fetches the item's
 * details to tick the groups it is already shared with. On OK it compares the ticked groups
 * against that original sharing list and sends separate unshare and share requests. The unshare
 * completion sets Access and closes the dialog with a true result, while the share completion only
 * reports errors.
 */
using System;
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Diagnostics;
using System.Web.Script.Serialization;
using System.Collections.ObjectModel;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Framework;
using System.Windows.Interop;
using System.Drawing.Drawing2D;
using ESRI.ArcGIS.MapCenter.Properties;


namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Interaction logic for ShareDialog.xaml
    /// </summary>
    public partial class ShareDialog : Window
    {
        #region constructor
        public ShareDialog(OnlineUserItem userItem)
        {
            InitializeComponent();

            _userItem = userItem;
            this.FlowDirection = MapCenterEnvironment.FlowDirection;
            this.ResizeMode = System.Windows.ResizeMode.NoResize;
            this.WindowStartupLocation = WindowStartupLocation.CenterOwner;
            this.Loaded += new RoutedEventHandler(ShareDialog_Loaded);

            // The organization checkbox stays hidden unless the user belongs to a multi-tenant
            // organization that has a name, and that name is put into the checkbox label.
            if ((MapCenterEnvironment.OnlineSearch.Organization != null) && 
                (MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant) && 
                (!String.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name)))
            {
                OrganizationCheckbox.Content = String.Format(ESRI.ArcGIS.MapCenter.Properties.Resources.ShareWithOrganization, 
                    MapCenterEnvironment.OnlineSearch.Organization.Name);
                OrganizationCheckbox.Visibility = Visibility.Visible;
            }
        }
        #endregion

        #region member variables
        /// <summary>
        /// The caller reads this after the dialog returns true; OnOkClick sets it to "public",
        /// "account", "shared" or "private".
        /// </summary>
        public string Access { get; set; }
        private ObservableCollection<OnlineSearchGroupItem> _groups = null;
        OnlineUserItem _userItem = null;
        /// <summary>
        /// Holds the item's sharing state as first loaded. ItemInGroupList compares the ticks
        /// against it, so it must reflect the original state rather than the user's edits.
        /// </summary>
        OnlineUserItemResponse _userItemResponse = null;
        #endregion

        private void ShareDialog_Loaded(object sender, RoutedEventArgs e)
        {
            PublicCheckbox.IsChecked = _userItem.Access == "public";
            // Public access implies organization access, so both "account" and "public" tick the
            // organization box. While public is ticked the organization box is locked, matching
            // PublicCheckbox_Click.
            OrganizationCheckbox.IsChecked = (_userItem.Access == "account" || _userItem.Access == "public");

            if (PublicCheckbox.IsChecked == true)
                OrganizationCheckbox.IsEnabled = false;
            MapCenterEnvironment.OnlineSearch.FindUserName(ShareDialog_FoundUserName);
        }

        void ShareDialog_FoundUserName(object sender, FindUserNameEventArgs e)
        {
            ObservableCollection<OnlineSearchGroupItem> groups = new ObservableCollection<OnlineSearchGroupItem>();

            foreach (OnlineSearchGroupItem groupItem in e.result.Groups)
            {
                // Lists only groups the user owns or that are not view-only, since those are the
                // groups the user can share into.
                if (string.Compare(groupItem.UserMembership.MemberType, "owner", true) == 0 || (!groupItem.IsViewOnly))
                {  groups.Add(groupItem);   }
            }

            _groups = groups;
            ResultListBox.ItemsSource = groups;

            // Item details are requested only after the groups are bound, because the completion
            // handler marks entries in ResultListBox.Items.
            MapCenterEnvironment.OnlineSearch.FindItemDetails(_userItem.Id, _userItem.FolderId, ShareDialog_DownloadItemDetailsCompleted);
        }

        void ShareDialog_DownloadItemDetailsCompleted(object sender, DownloadStringCompletedEventArgs2 e)
        {
            OnlineUserItemResponse uir = null;

            try
            {
                JavaScriptSerializer serializer = new JavaScriptSerializer();
                uir = serializer.Deserialize<OnlineUserItemResponse>(e.Result);
            }
            catch (Exception tex)
            {
                Trace.WriteLine(tex.Message);
                return;
            }

             // Stored even when groups is null, in which case ItemInGroupList treats the item as
             // being in no group.
             _userItemResponse = uir;

             if (uir.Sharing.groups == null)
                 return;

            foreach (string group in uir.Sharing.groups)
            {
                // Ticks every listed group whose id appears in the item's sharing list; shared
                // groups that are not listed are ignored.
                foreach (OnlineSearchGroupItem groupItem in ResultListBox.Items)
                {
                    if (group == groupItem.Id)
                    {
                        groupItem.ItemInGroup = true;
                    }                                   
                }    
            }
        }

        #region events handlers

        private void Pager_PageClick(object sender, PageEventArgs e)
        {
            
        }

        private void OnCancelClick(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void OnOkClick(object sender, RoutedEventArgs e)
        {
            string unshareGroups = "";
            string shareGroups = "";

            bool shared = false;
            // Example: with A ticked but not originally shared, B originally shared but now
            // unticked, and C ticked and already shared, shareGroups becomes "A", unshareGroups
            // becomes "B", and shared is true.
            foreach (OnlineSearchGroupItem groupItem in ResultListBox.Items)
            {
                bool groupInList = ItemInGroupList(groupItem);

                // Once any group is ticked, shared stays true and feeds into the Access value.
                if (!shared)
                    shared = groupItem.ItemInGroup;

                if (groupItem.ItemInGroup && !groupInList)
                {
                    if (!string.IsNullOrEmpty(shareGroups))
                        shareGroups += ",";
                    shareGroups += groupItem.Id;
                }

                if (!groupItem.ItemInGroup && groupInList)
                {
                    if (!string.IsNullOrEmpty(unshareGroups))
                        unshareGroups += ",";
                    unshareGroups += groupItem.Id;
                }

            }

           

            // Both requests start at once and may complete in either order.
            MapCenterEnvironment.OnlineSearch.UnshareItem(_userItem.Id, 
                                                          _userItem.FolderId, 
                                                          unshareGroups, 
                                                          (sender1, args1) => 
            {
                if (args1.Error != null)  {  return;  }
                // Example: with public unticked, no groups ticked, and the organization box
                // visible and ticked, Access is first "private" and then becomes "account". With
                // public ticked, Access is always "public".
                Access = (PublicCheckbox.IsChecked == true) ? "public" : (shared ? "shared" : "private");
                if (PublicCheckbox.IsChecked == false && OrganizationCheckbox.IsVisible)
                {
                    if (OrganizationCheckbox.IsChecked == true)
                        Access = "account";
                }

                DialogResult = true;
                Close();
            });

            MapCenterEnvironment.OnlineSearch.ShareItem(_userItem.Id, _userItem.FolderId,
                                                          PublicCheckbox.IsChecked == true,
                                                          OrganizationCheckbox.IsChecked == true,
                                                          shareGroups, 
                                                          (sender1, args) => 
                {
                    // Only failures are handled here: the error from the request, or else the one
                    // in the service reply, is shown in a message box.
                    if ((args.Error != null) || (args.Result.Error != null))
                    {
                        StringBuilder sb = new StringBuilder();
                        sb.AppendLine(ESRI.ArcGIS.MapCenter.Properties.Resources.ShareItemFailed);
                        sb.AppendLine();
                        sb.AppendLine((args.Error != null) ? args.Error.Message : args.Result.Error.Message);
                        MessageBox.Show(sb.ToString(), ESRI.ArcGIS.MapCenter.Properties.Resources.ShareItem, MessageBoxButton.OK, MessageBoxImage.Hand);
                        return;
                    }

                    return;
                });
        }


        private bool ItemInGroupList(OnlineSearchGroupItem groupItem)
        {
            // Returns false until the item details have loaded, or when the item has no sharing
            // groups, so before then every ticked group counts as newly shared.
            if (_userItemResponse == null || _userItemResponse.Sharing == null || _userItemResponse.Sharing.groups == null)
                return false;

            foreach (string group in _userItemResponse.Sharing.groups)
            {
                if (groupItem.Id == group)
                {
                    return true;
                }
            }    

            return false;
        }

        private void PublicCheckbox_Click(object sender, RoutedEventArgs e)
        {
            // Ticking public forces and locks organization access. Unticking it only unlocks the
            // organization box and leaves it ticked.
            if ((bool)PublicCheckbox.IsChecked)
            {
                OrganizationCheckbox.IsChecked = true;
                OrganizationCheckbox.IsEnabled = false;
            }
            else
            {
                OrganizationCheckbox.IsEnabled = true;
            }
        }
        #endregion
    }
}
