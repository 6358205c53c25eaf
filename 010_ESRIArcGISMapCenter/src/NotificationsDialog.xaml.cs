/*
 * Runs a dialog that gathers the signed-in user's notifications, group invitations and
 * applications to join the user's groups, and lets the user act on each one. Loading the window
 * starts three independent asynchronous lookups. Each completion handler deserializes a JSON reply
 * and adds items to one shared collection, which is re-sorted after every addition so the order in
 * which replies arrive does not matter. Applications need two extra requests: one for each group
 * with pending applications, then one for each applicant to fetch the full name. The button
 * handlers send the user's response for the clicked entry and remove it from the list only once
 * the service reports success.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Collections;
using System.Windows;
using System.Windows.Controls;
using System.Diagnostics;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Web.Script.Serialization;
using System.Drawing;
using System.IO;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Framework;
using System.Windows.Interop;
using System.Drawing.Drawing2D;
using ESRI.ArcGIS.MapCenter.Properties;


namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Interaction logic for NotificationsDialog.xaml
    /// </summary>
    public partial class NotificationsDialog : Window
    {
        #region member variables

        /// <summary>
        /// Holds items of three unrelated types, which is why it is typed as object; the template
        /// selector and Received both switch on the runtime type. It is bound as both DataContext
        /// and ItemsSource, so adding or removing items updates the list box.
        /// </summary>
        public SortableObservableCollection<object> _messages = new SortableObservableCollection<object>();

        #endregion

        #region constructor
        public NotificationsDialog()
        {
            InitializeComponent();
            this.FlowDirection = MapCenterEnvironment.FlowDirection;
            this.ResizeMode = System.Windows.ResizeMode.NoResize;
            this.WindowStartupLocation = WindowStartupLocation.CenterOwner;
            this.Loaded += new RoutedEventHandler(NotificationsDialog_Loaded);
        }

        void NotificationsDialog_Loaded(object sender, RoutedEventArgs e)
        {
            // Converts the embedded bitmap to a PNG stream so WPF can use it as the window icon.
            // The stream must be rewound because Save leaves its position at the end, and
            // BitmapFrame.Create reads from the current position.
            Bitmap bm = ESRI.ArcGIS.MapCenter.Properties.Resources.Email16;
            MemoryStream ms = new MemoryStream();
            bm.Save(ms, System.Drawing.Imaging.ImageFormat.Png);
            ms.Seek(0, System.IO.SeekOrigin.Begin);
            this.Icon = BitmapFrame.Create(ms);

            this.DataContext = _messages;
            ResultListBox.ItemsSource = _messages;

            // This user lookup only drives the group-application chain. Notifications and
            // invitations are requested alongside it and may complete in any order.
            MapCenterEnvironment.OnlineSearch.FindUserName(NotificationsDialog_FoundUserName);

            MapCenterEnvironment.OnlineSearch.FindUserNotifications(NotificationsDialog_FoundNotifications);
            MapCenterEnvironment.OnlineSearch.FindUserInvitations(NotificationsDialog_FoundInvitations);
        }


        void NotificationsDialog_FoundUserName(object sender, FindUserNameEventArgs e)
        {
            // A user with no groups has no applications to review, so nothing further is
            // requested.
            if ((e.result == null) || (e.result.Groups == null) || (e.result.Groups.Count() == 0))
                return;

            foreach (OnlineSearchGroupItem groupItem in e.result.Groups)
            {
                // Only groups that report at least one pending application cost a request. The
                // group item is passed as user state so the reply can be tied back to it.
                if (groupItem.UserMembership.Applications > 0)
                {
                    MapCenterEnvironment.OnlineSearch.FindGroupApplications(groupItem.Id, NotificationsDialog_FoundGroupApplications, groupItem);
                }
            }

        }


        void NotificationsDialog_FoundGroupApplications(object sender, DownloadStringCompletedEventArgs2 e)
        {
            if (e == null)
                return;

            OnlineGroupApplicationsResponse groupApplicationsResponse = null;

            try
            {
                JavaScriptSerializer serializer = new JavaScriptSerializer();
                // A deserialization error or a reply with no applications ends the chain silently,
                // with only the message written to the trace output.
                groupApplicationsResponse = serializer.Deserialize<OnlineGroupApplicationsResponse>(e.Result);

                if ((groupApplicationsResponse.Applications == null) || (groupApplicationsResponse.Applications.Count() == 0))
                    return;
            }
            catch (Exception tex)
            {
                Trace.WriteLine(tex.Message);
                return;
            }

            foreach (OnlineGroupApplication application in groupApplicationsResponse.Applications)
            {
                // The reply does not carry its group, so the group is attached here from the user
                // state; the approve and deny buttons later read Group.Id from it.
                application.Group = (OnlineSearchGroupItem)e.UserState;
                // Each applicant is looked up separately, and the application travels along as
                // data so the callback can fill in the name.
                MapCenterEnvironment.OnlineSearch.FindUserName(application.Username, NotificationsDialog_FoundApplicationUserName, application);
            }
        }

        void NotificationsDialog_FoundApplicationUserName(object sender, FindUserNameEventArgs e)
        {
            // If the applicant lookup returns no result, that application is never shown.
            if (e.result == null)
                return;
            OnlineGroupApplication application = (OnlineGroupApplication)e.Data;

            application.FullUsername = e.result.FullName;
            // Stores the current organization's id, or null when the search has no organization.
            application.Organization = (MapCenterEnvironment.OnlineSearch.Organization == null) ? null : MapCenterEnvironment.OnlineSearch.Organization.Id;

            _messages.Add(application);
            // Re-sorting after every insert keeps the list ordered by Received even though
            // applications arrive one at a time from separate requests.
            _messages.Sort((object msg) => {
                return Received(msg);
            
            }, new sortReceivedHelper());
        }

        void NotificationsDialog_FoundNotifications(object sender, DownloadStringCompletedEventArgs2 e)
        {
            if (e == null)
                return;

            OnlineUserNotificationResponse userNotificationResponse = null;

            try
            {
                JavaScriptSerializer serializer = new JavaScriptSerializer();
                userNotificationResponse = serializer.Deserialize<OnlineUserNotificationResponse>(e.Result);
                
                // A missing or empty notification list returns before anything is added, leaving
                // the collection untouched.
                if ((userNotificationResponse.Notifications == null) || (userNotificationResponse.Notifications.Count() == 0))
                    return;
            }
            catch (Exception tex)
            {
                Trace.WriteLine(tex.Message);
                return;
            }
            foreach (OnlineUserNotificationItem notification in userNotificationResponse.Notifications)
            {
                _messages.Add(notification);
            }

            // All notifications from one reply are added first and then sorted once.
            _messages.Sort((object msg) =>
            {
                return Received(msg);

            }, new sortReceivedHelper());

        }

        /// <summary>
        /// Orders Received strings by the number in their first ten characters, largest first.
        /// Example: for a="1300000000500" and b="1290000000000", x=1300000000 is greater than
        /// y=1290000000, so Compare returns -1 and a sorts before b. Equal prefixes return 0, so
        /// any difference after the tenth character is ignored.
        /// </summary>
        private class sortReceivedHelper : IComparer<object>
        {
            int IComparer<Object>.Compare(Object a, Object b)
            {
                long x = long.Parse(((string)a).Substring(0, 10));
                long y = long.Parse(((string)b).Substring(0, 10));

                if (x < y)
                {
                    return 1;
                }
                if (x == y)
                {
                    return 0;
                }
                return -1;
            }

        }

        void NotificationsDialog_FoundInvitations(object sender, DownloadStringCompletedEventArgs2 e)
        {
            if (e == null)
                return;

            OnlineUserInvitationsResponse userInvitationsResponse = null;

            try
            {
                JavaScriptSerializer serializer = new JavaScriptSerializer();
                userInvitationsResponse = serializer.Deserialize<OnlineUserInvitationsResponse>(e.Result);

                if ((userInvitationsResponse.UserInvitations == null) || (userInvitationsResponse.UserInvitations.Count() == 0))
                    return;
            }
            catch (Exception tex)
            {
                Trace.WriteLine(tex.Message);
                return;
            }

            foreach (OnlineUserInvitationItem userInv in userInvitationsResponse.UserInvitations)
            {
                // The first reply only lists invitations by group. The details for each invitation
                // are fetched with a further request keyed by group id, and each detailed response
                // becomes one entry.
                MapCenterEnvironment.OnlineSearch.FindUserInvitation(userInv.GroupId, NotificationsDialog_FoundInvitation, userInv.GroupId);
            }
        }

        void NotificationsDialog_FoundInvitation(object sender, DownloadStringCompletedEventArgs2 e)
        {
            if (e == null)
                return;

            OnlineUserInvitationResponse userInvitationResponse = null;

            try
            {
                JavaScriptSerializer serializer = new JavaScriptSerializer();
                userInvitationResponse = serializer.Deserialize<OnlineUserInvitationResponse>(e.Result);

                // A null deserialization result is skipped rather than added as an empty entry.
                if (userInvitationResponse == null)
                    return;
            }
            catch (Exception tex)
            {
                Trace.WriteLine(tex.Message);
                return;
            }

            _messages.Add(userInvitationResponse);
            _messages.Sort((object msg) => {
                return Received(msg);

            }, new sortReceivedHelper());
        }
        #endregion

        /// <summary>
        /// Returns the Received string that serves as the sort key for each of the three item
        /// types; any other object yields an empty string.
        /// </summary>
        private string Received(object item)
        {
            if (item is OnlineUserNotificationItem)
                return ((OnlineUserNotificationItem)item).Received;
            if (item is OnlineUserInvitationResponse)
                return ((OnlineUserInvitationResponse)item).Received;
            if (item is OnlineGroupApplication)
                return ((OnlineGroupApplication)item).Received;
            return "";
        }

        #region events handlers
        private void OnCancelClick(object sender, RoutedEventArgs e)
        {
        }

        private void DeleteButton_Click(object sender, RoutedEventArgs e)
        {
            // Each row's buttons sit inside a ListBoxItem whose DataContext is that row's message,
            // so walking up from the clicked button finds the item to act on.
            ListBoxItem selectedListBoxItem = Utilities.GetParentOfType<ListBoxItem>((Button)sender);
            OnlineUserNotificationItem reply = (OnlineUserNotificationItem)selectedListBoxItem.DataContext;
            // The entry stays in the list if the request errors or the service reports failure, so
            // the user can try again.
            MapCenterEnvironment.OnlineSearch.DeleteNotification(reply, (sender1, args) =>
            {
                if ((args.Error != null) || (!args.result.Success))
                    return;

                _messages.Remove(reply);
            });
        }

        private void Approve_App_Button_Click(object sender, RoutedEventArgs e)
        {
            ListBoxItem selectedListBoxItem = Utilities.GetParentOfType<ListBoxItem>((Button)sender);
            OnlineGroupApplication reply = (OnlineGroupApplication)selectedListBoxItem.DataContext;
            // Approve passes true and Deny passes false, along with the group id and the
            // applicant's user name; the group comes from the Group attached when the application
            // was loaded.
            MapCenterEnvironment.OnlineSearch.RespondToApplication(reply.Group.Id, reply.Username, true, (sender1, args) =>
            {
                if ((args.Error != null) || (!args.result.Success))
                    return;

                _messages.Remove(reply);
            });
        }

        private void Deny_App_Button_Click(object sender, RoutedEventArgs e)
        {
            ListBoxItem selectedListBoxItem = Utilities.GetParentOfType<ListBoxItem>((Button)sender);
            OnlineGroupApplication reply = (OnlineGroupApplication)selectedListBoxItem.DataContext;
            MapCenterEnvironment.OnlineSearch.RespondToApplication(reply.Group.Id, reply.Username, false, (sender1, args) =>
            {
                if ((args.Error != null) || (!args.result.Success))
                    return;

                _messages.Remove(reply);
            });
        }

        private void Join_Button_Click(object sender, RoutedEventArgs e)
        {
            ListBoxItem selectedListBoxItem = Utilities.GetParentOfType<ListBoxItem>((Button)sender);
            OnlineUserInvitationResponse reply = (OnlineUserInvitationResponse)selectedListBoxItem.DataContext;
            // Accepting and declining an invitation differ only in the flag passed, and both
            // remove the entry on success.
            MapCenterEnvironment.OnlineSearch.RespondToInvitation(reply.Group.Id, true, (sender1, args) =>
            {
                if ((args.Error != null) || (!args.result.Success))
                    return;

                _messages.Remove(reply);
            }); 
        }

        private void Decline_Invite_Button_Click(object sender, RoutedEventArgs e)
        {

            ListBoxItem selectedListBoxItem = Utilities.GetParentOfType<ListBoxItem>((Button)sender);
            OnlineUserInvitationResponse reply = (OnlineUserInvitationResponse)selectedListBoxItem.DataContext;
            MapCenterEnvironment.OnlineSearch.RespondToInvitation(reply.Group.Id, false, (sender1, args) =>
            {
                if ((args.Error != null) || (!args.result.Success))
                    return;

                _messages.Remove(reply);
            }); 
        }
        #endregion
    }
}
