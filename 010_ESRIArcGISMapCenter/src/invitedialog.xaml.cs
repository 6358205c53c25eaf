/*
 * Lets the user search portal users, build a list of invitees and send one invitation request for
 * a group. Search_Button_Click builds the query and starts an asynchronous user search. Its
 * callback, FoundUsers, fills the results list one page at a time and asks for the next page of
 * 100 until the reported total is reached, then sorts by full name. Invite moves the selected
 * result into the invite list and skips usernames already there. OK sends all invitees as one
 * comma-separated string, and the dialog closes with DialogResult true only when the service
 * reports no error.
 */
using System;
using System.Diagnostics;
using System.Collections.ObjectModel;
using System.Collections.Generic;
using System.Drawing.Imaging;
using System.Web.Script.Serialization;
using System.Windows;
using System.Linq;
using System.IO;
using System.Drawing;
using System.ComponentModel;
using Microsoft.Win32;
using System.Text;
using System.Windows.Controls;
using System.Windows.Input;


namespace ESRI.ArcGIS.MapCenter
{
    public partial class InviteDialog : System.Windows.Window
    {
        /// <summary>
        /// True at the start of a new search, so the first page replaces the old results; set false
        /// while later pages of the same search are appended.
        /// </summary>
        private bool _clearUsers = true;
        private OnlineSearchGroupItem _group;
        /// <summary>
        /// Query without paging parameters, kept so FoundUsers can request further pages with a new
        /// start offset.
        /// </summary>
        private string _query;
        private SortableObservableCollection<OnlineSearchUser> _users = new SortableObservableCollection<OnlineSearchUser>();
        /// <summary>
        /// Users chosen for invitation; bound to InvitedListBox and sent by OnOkClick.
        /// </summary>
        private ObservableCollection<OnlineSearchUser> _invites = new ObservableCollection<OnlineSearchUser>();

        public InviteDialog(OnlineSearchGroupItem group)
        {
            this.InitializeComponent();
            this.FlowDirection = MapCenterEnvironment.FlowDirection;
            ResizeMode = System.Windows.ResizeMode.NoResize;
            WindowStartupLocation = System.Windows.WindowStartupLocation.CenterOwner;

            _group = group;

            this.Loaded += InviteDialog_Loaded;
        }

        void InviteDialog_Loaded(object sender, RoutedEventArgs e)
        {
            // Converts the embedded bitmap to PNG in memory and rewinds the stream so BitmapFrame
            // reads it from the first byte.
            Bitmap img = Properties.Resources.Group32;
            MemoryStream s = new MemoryStream();
            img.Save(s, ImageFormat.Png);
            s.Seek(0, SeekOrigin.Begin);
            Icon = System.Windows.Media.Imaging.BitmapFrame.Create(s);

            ResultListBox.ItemsSource = _users;
            InvitedListBox.ItemsSource = _invites;           
        }

        private void Invite_Button_Click(object sender, RoutedEventArgs e)
        {
            InviteSel();
        }

        private void Search_Button_Click(object sender, RoutedEventArgs e)
        {
            string q = SearchTextBox.Text;
            if (string.IsNullOrEmpty(q))
                return;

            // In multi-tenant mode with no organization name, the minus operator excludes users
            // matching the accountid range; otherwise the plus operator requires a match.
            if (MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant
                && string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name))
                q = "((" + q + ") -(accountid:[0 TO \\{]))";
            else
                q = "((" + q + ") +(accountid:[0 TO \\{]))";

            _query = q;
            _clearUsers = true;
            q += "&num=100";
            // Stays disabled until FoundUsers finishes or fails, so a second search cannot mix its
            // pages with this one.
            SearchButton.IsEnabled = false;
            MapCenterEnvironment.OnlineSearch.DoUserSearch(q, FoundUsers);
        }

        private void FoundUsers(object sender, DownloadStringCompletedEventArgs2 e)
        {
            if (e == null)
                return;

            // Runs before parsing, so a failed or empty first page still clears the old results.
            if (_clearUsers) 
                _users.Clear();

            OnlineSearchUserResponse usersresp = null;
            try
            {
                JavaScriptSerializer ser = new JavaScriptSerializer();
                usersresp = ser.Deserialize< OnlineSearchUserResponse>(e.Result);

                // An empty page ends paging without sorting and without enabling InviteButton.
                if (usersresp.Results == null || usersresp.Results.Count() == 0)
                {
                    SearchButton.IsEnabled = true;
                    return;
                }
            }
            catch (Exception ex)
            {
                Trace.WriteLine(ex.Message);
                SearchButton.IsEnabled = true;
                return;
            }
            
            foreach (OnlineSearchUser i in usersresp.Results)
                _users.Add(i);
            // Worked example: with Total 250, Start 1 and Num 100, 250 > 101, so the next request
            // uses start=101; if each response reports Num 100, the next uses start=201, then 250
            // > 301 fails and the list is sorted.
            if (usersresp.Total > usersresp.Start + usersresp.Num)
            {
                _clearUsers = false;
                // Later pages reuse the first page's query, including its accountid clause.
                string q = _query;
                q += "&num=100";
                q += "&start=" + (usersresp.Start + usersresp.Num).ToString();
                MapCenterEnvironment.OnlineSearch.DoUserSearch(q, FoundUsers);
            }
            else
            {
                // Sorting happens once, after the last page, ordering by FullName through
                // SortName.
                _users.Sort(((OnlineSearchUser user) => { return SortName(user); }), ListSortDirection.Ascending);
                if (_users.Count() > 0)
                    InviteButton.IsEnabled = true;
                SearchButton.IsEnabled = true;
            }
        }

        private string SortName(object item)
        {
            OnlineSearchUser user = (OnlineSearchUser)item;
            return user.FullName;
        }

        private void ResultListBox_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            InviteSel();
        }

        private void InviteSel()
        {
            OnlineSearchUser user = (OnlineSearchUser)ResultListBox.SelectedItem;
            if (user == null)
                return;
            // Duplicates are matched by Username rather than by reference, because each search
            // deserializes new objects for the same user.
            foreach (OnlineSearchUser su in _invites)
            {
                if (su.Username == user.Username)
                    return;
            }
            _invites.Add(user);
            SendButton.IsEnabled = true;
        }

        private void Remove_Button_Click(object sender, System.Windows.RoutedEventArgs e)
        {
            // The Remove button sits inside an invite list item; the DataContext of the enclosing
            // ListBoxItem is the user to drop.
            OnlineSearchUser user = (OnlineSearchUser)Utilities.GetParentOfType<ListBoxItem>((Button)sender).DataContext;
            if (user == null)
                return;

            _invites.Remove(user);
            // Send stays enabled only while at least one invitee remains.
            if (_invites.Count() == 0)
                SendButton.IsEnabled = false;
        }

        private void OnCancelClick(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void OnOkClick(object sender, RoutedEventArgs e)
        {
            string users = "";
            foreach (OnlineSearchUser user in _invites)
                users += user.Username + ",";
            // Drops the trailing comma, e.g. a,b, becomes a,b.
            users = users.Remove(users.Length - 1);

            // The call is asynchronous; the dialog stays open until
            // InviteDialog_InviteToGroupCompleted runs.
            MapCenterEnvironment.OnlineSearch.InviteToGroup(_group.Id, users, InviteDialog_InviteToGroupCompleted);
        }

        void InviteDialog_InviteToGroupCompleted(object sender, GroupOpEventArgs e)
        {
            // Success needs no transport error, a parsed result, and no error inside that result.
            if (e.Error == null && e.result != null && e.result.Error == null)
            {
                DialogResult = true;
                Close();
                return;
            }

            StringBuilder sb = new StringBuilder();
            sb.AppendLine(Properties.Resources.InviteUsersFailed);
            sb.AppendLine();
            // A transport error alone shows only the generic failure text, because only the error
            // message from the result is appended.
            if (e.result != null && e.result.Error != null)
                sb.AppendLine(e.result.Error.Message);

            MessageBox.Show(sb.ToString(), Properties.Resources.InviteUsers, MessageBoxButton.OK, MessageBoxImage.Error);
        }
    }
}
