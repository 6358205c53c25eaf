using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Navigation;
using System.Xml;
using System.IO;
using ESRI.ArcGIS.SystemUI;
using System.Web.Script.Serialization;
using System.Runtime.InteropServices;
using Microsoft.Win32;
using System.Diagnostics;
using System.ComponentModel;
using System.Windows.Input;
using ESRI.ArcGIS.MapCenter.Properties;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Interaction logic for MapCenterWindow.xaml
    /// </summary>
    public partial class MapCenterWindow : Window
    {
        //Com interface to ArcMap to create proxy to ArcGIS Online (as of 10.2)
        [System.Runtime.InteropServices.ComImport]
        [System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)]
        [System.Runtime.InteropServices.Guid("BCFB3014-6FEE-41fb-9E28-323CA3E37818")]
        [System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
        internal interface ISyncProxyAdmin
        {
            void InitProxy();          
        }

        private int _totalMessages;
        private int _sortType;
        private bool _clearBackEntries;
        private bool _showMapsAndData;
        private string _featuredItemsId;
        private OnlineSearchGroupItem _featuredGroup;
        #region Constructors
        /// <summary>
        /// Build the MapCenter Window
        /// </summary>
        /// <param name="validTypes"> a list of the valid item types to search for.</param>
        public MapCenterWindow(List<string> validTypes)
        {
            InitializeComponent();

            FlowDirection = MapCenterEnvironment.FlowDirection;

            ResizeMode = ResizeMode.CanResizeWithGrip;
            WindowStartupLocation = System.Windows.WindowStartupLocation.CenterOwner;
            WindowStyle = WindowStyle.ToolWindow;

            Title = "";

            // Set the main window layout values
            MapCenterEnvironment.DetailsWindowWidth = new GridLength(420.0);
            MapCenterEnvironment.GroupDetailsWindowHeight = new GridLength(0.0);
            MapCenterEnvironment.FeaturedOrganizationWindowHeight = new GridLength(-1.0);

            //Setup query filter
            SetupDataFilter(validTypes);

            Loaded += new RoutedEventHandler(MapCenterWindow_Loaded);
            Unloaded += new RoutedEventHandler(MapCenterWindow_Unloaded);
        }

        /// <summary>
        /// Setup query filter based upon desired file types
        /// </summary>
        /// <param name="validTypes">list of desired file types</param>
        private void SetupDataFilter(List<string> validTypes)
        {
            // lowercase all the types
            List<string> lowerTypes = new List<string>();
            foreach (var type in validTypes)
            {
                lowerTypes.Add(type.ToLower());
            }

            MapCenterEnvironment.ValidTypes = lowerTypes;

            string dataFilter = "";
            foreach (var type in validTypes)
            {
                if (String.IsNullOrEmpty(dataFilter))
                { dataFilter = "("; }
                else
                { dataFilter += " OR "; }

                dataFilter += string.Format("type:\"{0}\"", type);

                // when looking for WebMaps (not ArcGIS Online) need to exclude types of
                // 'Web Mapping Application'
                if (string.Compare(type, "web map", true) == 0)
                {
                    dataFilter += "-type:\"web mapping application\"";
                }
            }
            if (!String.IsNullOrEmpty(dataFilter))
            {
                // exclude Pro items from results
                dataFilter += " -typekeywords:\"ArcGIS%20Pro\" ";

                dataFilter += ")";
            }

            MapCenterEnvironment.DataFilter = dataFilter;
        }

        public bool ShowMapsAndData
        {
            get { return _showMapsAndData; }
            set
            {
                _showMapsAndData = value;
                MapCenterEnvironment.ShowMapsAndData = value;
            }
        }

        #endregion 

        #region Window Events
        /// <summary>
        /// one time setup when the dialog loads
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenterWindow_Loaded(object sender, RoutedEventArgs e)
        {
            ShowProxyDialog();

            MapCenterEnvironment.OnlineSearch = new OnlineSearch(Dispatcher, MapCenterSharedEnvironment.Instance.Certificate);
            MapCenterEnvironment.SearchLoadingItem = searchBox.SearchTextBox.Template.FindName("loadingText", searchBox.SearchTextBox) as System.Windows.Controls.Border;

            // find callback for search
            searchBox.Search += new RoutedEventHandler(OnSearch);

            // look for navigation events in frame
            searchFrame.Navigated += new NavigatedEventHandler(searchFrame_Navigated);

            // set the UI text based upon what is being filtered
            if (ShowMapsAndData == false)
            {
                (searchBox.SearchData.Content as TextBlock).Text = Properties.Resources.Data;
                MyMapsButton.Content = Properties.Resources.MyData;
            }

            // find organization, then report to user name
            MapCenterEnvironment.OnlineSearch.GetOrganization
                (
                ex =>
                {
                    // report to the user name...
                    UpdateSignInControls();

                    ShowFeaturedContent();

                    //Get organization logo                   
                    if (MapCenterEnvironment.OnlineSearch.Organization != null && string.Compare(MapCenterEnvironment.OnlineSearch.Organization.PortalName, "ArcGIS Online", true) == 0 && !string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name))
                    {
                        var portal = new ArcGISSingleSignonClass() as IArcGISPortal;
                        string orgLogo = portal.BannerImageUrl;
                        
                        if (!string.IsNullOrEmpty(orgLogo))
                        {
                            if (MapCenterEnvironment.OnlineSearch.AuthenticationScheme != PortalAuthenticationScheme.IWA)
                            {
                                LogoImage.Source = new System.Windows.Media.Imaging.BitmapImage(new Uri(orgLogo));
                            }
                            else
                            {
                                System.Net.WebClient client = MapCenterEnvironment.OnlineSearch.GetWebClient(MapCenterEnvironment.OnlineSearch.Certificate
                                    , MapCenterEnvironment.OnlineSearch.Credentials);

                                client.Headers.Add("user-agent", "ArcGIS Desktop");
                                client.Encoding = System.Text.Encoding.UTF8;
                                client.DownloadDataCompleted += (s, e1) =>
                                {
                                    if (e1.Error == null)
                                    {
                                        LogoImage.Source = Utilities.createBitmap(new MemoryStream(e1.Result));
                                    }
                                };
                                client.DownloadDataAsync(new Uri(orgLogo));
                            }
                        }
                        else if (MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.SingleTenant)//Set LogoImage.Source back to null, i.e. not using organization to login. Otherwise, user will see login as custom organization logo from last session
                        {
                            LogoImage.Source = null;
                        }
                    }
                }
                );

            CheckForNewVersion();
        }

        /// <summary>
        /// cleanup when dialog is unloaded
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenterWindow_Unloaded(object sender, RoutedEventArgs e)
        {
            searchBox.Search -= new RoutedEventHandler(OnSearch);
            searchFrame.Navigated -= searchFrame_Navigated;
        }

        /// <summary>
        /// Create proxy, since any requests are proxied through ArcMap proxy after ArcMap 10.2 when logged in
        /// </summary>
        void ShowProxyDialog()
        {
            ISyncProxyAdmin proxyAdmin = new ArcGISSingleSignonClass() as ISyncProxyAdmin;
            proxyAdmin.InitProxy();
        }

        /// <summary>
        /// wire up nav changed event
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void searchFrame_Navigated(object sender, NavigationEventArgs e)
        {
            // reset back stack, so we can't navigate back to sign-in page
            if (_clearBackEntries)
            {
                while (searchFrame.NavigationService.CanGoBack)
                {
                    searchFrame.NavigationService.RemoveBackEntry();
                }
                _clearBackEntries = false;
            }
        }
        #endregion 

        #region Search Menu Events


        void OnSearch(object sender, RoutedEventArgs e)
        {
            var args = (SearchEventArgs)e;

            // verify the query has characters
            if (String.IsNullOrEmpty(args.SearchString))
            {
                return;
            }

            // for some reason, '*' are killing solr search
            if (args.SearchString.Contains('*'))
            {
                MessageBox.Show(this,
                                ESRI.ArcGIS.MapCenter.Properties.Resources.NoWildcards,
                                ESRI.ArcGIS.MapCenter.Properties.Resources.Search,
                                MessageBoxButton.OK,
                                MessageBoxImage.Hand);
                return;
            }

            if (args.SearchData)
            {
                DoSearch(args.SearchString, 0, false);
            }
            else
            {
                DoGroupSearch(args.SearchString, 0);
            }
        }

        /// <summary>
        /// Tell user who they are and query groups and notifications
        /// </summary>
        public void UpdateSignInControls()
        {
            _totalMessages = 0;

            // update the sign on icon
            MapCenterEnvironment.OnlineSearch.FindUserName(MapCenter_FoundUserName);

            // update notifications...
            MapCenterEnvironment.OnlineSearch.FindUserNotifications(MapCenter_FoundNotifications);

            // update invitations...
            MapCenterEnvironment.OnlineSearch.FindUserInvitations(MapCenter_FoundInvitations);
        }
        #endregion

        #region Credential Test

        /// <summary>
        /// tell the notifications button how many notifications the user has
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_FoundNotifications(object sender, DownloadStringCompletedEventArgs2 e)
        {
            if (e == null)
                return;

            OnlineUserNotificationResponse notifications = null;

            try
            {
                var jsonSerializer = new JavaScriptSerializer();
                notifications = jsonSerializer.Deserialize<OnlineUserNotificationResponse>(e.Result);
                if (notifications.Notifications == null || notifications.Notifications.Count() == 0)
                    return;
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine(ex.Message);
                return;
            }
            _totalMessages += notifications.Notifications.Count();
            MyNotificationsButton.ToolTip = String.Format(ESRI.ArcGIS.MapCenter.Properties.Resources.Notifications, _totalMessages);
            MyNotificationsButton.Visibility = Visibility.Visible;
            return;
        }

        /// <summary>
        /// tell the notifications button how many notifications the user has
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_FoundInvitations(object sender, DownloadStringCompletedEventArgs2 e)
        {
            if (e == null)
                return;

            OnlineUserInvitationsResponse invitations = null;
            try
            {
                var jsonSerializer = new JavaScriptSerializer();
                invitations = jsonSerializer.Deserialize<OnlineUserInvitationsResponse>(e.Result);
                if (invitations.UserInvitations == null || invitations.UserInvitations.Count() == 0)
                    return;
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine(ex.Message);
                return;
            }
            _totalMessages += invitations.UserInvitations.Count();
            MyNotificationsButton.ToolTip = String.Format(ESRI.ArcGIS.MapCenter.Properties.Resources.Notifications, _totalMessages);
            MyNotificationsButton.Visibility = Visibility.Visible;
        }

        /// <summary>
        /// setup display and controls based upon username result
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_FoundUserName(object sender, FindUserNameEventArgs e)
        {
            UserName.Text = MapCenterEnvironment.OnlineSearch.FullUserName;

            if (!String.IsNullOrEmpty(UserName.Text))
            {
                Signin.Visibility = Visibility.Collapsed;
                // if not IWA, signout button is normal situation
                if (MapCenterEnvironment.OnlineSearch.AuthenticationScheme == PortalAuthenticationScheme.BuiltIn)
                {
                    Signout.Visibility = Visibility.Visible;
                }
                // if IWA, signed in as an organizational user is the normal situation
                else
                {
                    Signout.Visibility = Visibility.Collapsed;
                }

                UserName.Visibility = Visibility.Visible;
                if (ShowMapsAndData)
                    MyGroupsButton.Visibility = Visibility.Visible;
                else
                    MyGroupsButtonAddData.Visibility = Visibility.Visible;

                MyMapsButton.Visibility = Visibility.Visible;
                if (e.result.Groups != null)
                {
                    int pendingInvitations = 0;
                    foreach (var group in e.result.Groups)
                    {
                        if (group.UserMembership.Applications > 0)
                            pendingInvitations++;
                    }
                    if (pendingInvitations > 0)
                    {
                        _totalMessages += pendingInvitations;
                        MyNotificationsButton.ToolTip = String.Format(ESRI.ArcGIS.MapCenter.Properties.Resources.Notifications, _totalMessages);
                        MyNotificationsButton.Visibility = Visibility.Visible;
                    }
                }
            }
        }

        #endregion 

        #region Group Featured Content

        /// <summary>
        /// show featured content in 2 steps
        /// </summary>
        private void ShowFeaturedContent()
        {
            if (MapCenterEnvironment.OnlineSearch.Organization == null)
                return;

            UpdateSearchString();

            MapCenterEnvironment.OnlineSearch.DoGroupSearch
                (
                MapCenterEnvironment.OnlineSearch.Organization.FeaturedItemsGroupQuery,
                MapCenter_DownloadFeaturedGroupCompleted
                );
        }

        /// <summary>
        /// update the default search text based upon current organization
        /// </summary>
        private void UpdateSearchString()
        {
            if (MapCenterEnvironment.OnlineSearch.Organization != null
                && MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.SingleTenant && !string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name))
            {
                searchBox.SetDefaultText(ESRI.ArcGIS.MapCenter.Properties.Resources.Search + "...");
            }
            else
            {
                searchBox.SetDefaultText("");
            }
        }

        /// <summary>
        /// process the featured group results
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_DownloadFeaturedGroupCompleted(object sender, DownloadStringCompletedEventArgs2 e)
        {
            OnlineSearchGroupsResponse searchResults = null;
            try
            {
                var jsonSerializer = new JavaScriptSerializer();
                searchResults = jsonSerializer.Deserialize<OnlineSearchGroupsResponse>(e.Result);
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine(ex.Message);
                return;
            }
            if (searchResults == null || searchResults.Results == null || searchResults.Results.Count != 1)
                return;

            _featuredItemsId = searchResults.Results[0].FeaturedItemsId;
            _featuredGroup = searchResults.Results[0];
            //Check to see if featured items id is null
            if (_featuredItemsId == null)
            {
                string query = "group:" + searchResults.Results[0].Id;
                DoSearch(query, 0, true, -1);
                searchBox.ClearSearch();
            }
            else
                ShowFeaturedContentWithFeaturedItemsId();
        }

        /// <summary>
        /// once we find the featured group, then get the related items
        /// </summary>
        private void ShowFeaturedContentWithFeaturedItemsId()
        {
            //Stop
            if (_featuredItemsId == null)
                return;

            // get related items
            MapCenterEnvironment.OnlineSearch.GetRelatedItems
                (
                _featuredItemsId,
                "FeaturedItems2Item",
                "forward",
                MapCenter_DownloadFeaturedRelItemsCompleted
                );

            searchBox.ClearSearch();
        }

        /// <summary>
        /// show the featured group items
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_DownloadFeaturedRelItemsCompleted(object sender, DownloadStringCompletedEventArgs2 e)
        {
            RelatedItemsResult searchResults = null;

            try
            {
                // parse the result
                var jsonSerializer = new JavaScriptSerializer();
                searchResults = jsonSerializer.Deserialize<RelatedItemsResult>(e.Result);

            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine(ex.Message);
                return;
            }

            // some error occurred...
            if (searchResults == null || searchResults.RelatedItems == null)
            {
                return;
            }

            // some sorting can occur on the featured items
            // for some reason some types are missing from the main queries, so, exclude 
            // those from this list
            var resultsCollection = new SortableObservableCollection<OnlineSearchItem>();
            foreach (var item in searchResults.RelatedItems)
            {
                // just add valid items
                if (Utilities.IsValidItem(item.Type))
                {
                    resultsCollection.Add(item);
                }
            }

            // Get direction
            var sortDirection = ListSortDirection.Descending;
            if (string.Compare(_featuredGroup.SortOrder, "asc", true) == 0)
                sortDirection = ListSortDirection.Ascending;

            // some standard fields can be sorted locally
            int sortType = -1;
            if (string.Compare(_featuredGroup.SortField, "modified", true) == 0)
            {
                resultsCollection.Sort(item => item.Modified, sortDirection);
            }
            else if (string.Compare(_featuredGroup.SortField, "title", true) == 0)
            {
                sortType = 5;
                resultsCollection.Sort(item => item.Title, sortDirection);
            }
            else if (string.Compare(_featuredGroup.SortField, "owner", true) == 0)
            {
                resultsCollection.Sort(item => item.Owner, sortDirection);
            }
            else if (string.Compare(_featuredGroup.SortField, "avgrating", true) == 0)
            {
                sortType = 1;
                resultsCollection.Sort(item => item.AvgRating, sortDirection);
            }
            else if (string.Compare(_featuredGroup.SortField, "numviews", true) == 0)
            {
                sortType = 2;
                resultsCollection.Sort(item => item.NumViews, sortDirection);
            }
            else if (string.Compare(_featuredGroup.SortField, "created", true) == 0)
            {
                sortType = 4;
                resultsCollection.Sort(item => item.Uploaded, sortDirection);
            }
            else
            {
                resultsCollection.Sort(item => item.Modified, sortDirection);
            }

            // setup a page using the related items data
            OnlineSearchResponse searchResponse = new OnlineSearchResponse();
            searchResponse.NextStart = -1;
            searchResponse.Num = resultsCollection.Count;
            searchResponse.Query = "";
            searchResponse.Results = resultsCollection;
            searchResponse.Start = 1;
            searchResponse.Total = resultsCollection.Count;

            // show the results
            FeaturedPage page = new FeaturedPage(searchBox.SearchString(), searchResponse, sortType, true);
            searchFrame.NavigationService.Navigate(page);
        }
        #endregion 

        #region Search the Portal
        /// <summary>
        /// find out if specific search results are featured content
        /// </summary>
        /// <param name="searchText"></param>
        /// <param name="startIndex"></param>
        /// <param name="featured"></param>
        public void DoSearch(string searchText, int startIndex, bool featured)
        {
            DoSearch(searchText, startIndex, featured, 0);
        }

        public void DoSearch(string searchText, int startIndex, bool featured, int sort)
        {
            if (startIndex == 0)
            {
                searchBox.SearchTextBox.Text = searchText;
                searchBox.SearchData.IsChecked = true;
            }

            string queryText = searchText.Replace(" ", "%20");

            // should data list be filtered? We'll assume URL if filter is missing or its not a hosted service
            var dataFilter = MapCenterEnvironment.DataFilter;

            dataFilter = " AND " + dataFilter;
            dataFilter = dataFilter.Replace(" ", "%20");

            // if its not the right filter (not already tailored), then lets add it
            if (!queryText.Contains(dataFilter))
            {
                queryText = "(" + queryText + ")" + dataFilter;
            }

            // add org filter if in multi-tenant mode
            if (MapCenterEnvironment.OnlineSearch.Organization != null &&
                MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant && !string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name))
            {
                var orgFilter = " AND (accountid:" + MapCenterEnvironment.OnlineSearch.Organization.Id + ")";
                orgFilter = orgFilter.Replace(" ", "%20");
                // is the filter missing?
                bool orgFilterPresent = queryText.Contains(orgFilter);
                // set filter
                if (MapCenterEnvironment.OnlySearchOrg == true)
                {
                    if (!orgFilterPresent)
                    {
                        queryText = queryText + orgFilter;
                    }
                }
                else
                {
                    if (orgFilterPresent)
                        queryText = queryText.Remove(queryText.IndexOf(orgFilter), orgFilter.Length);
                }
            }

            // add pagingation info
            if (startIndex > 0)
                queryText = queryText + "&start=" + startIndex.ToString();

            queryText = queryText + "&num=100";

            _sortType = sort;

            if (featured && sort == -1)
            {
                queryText += "&sortField=" + _featuredGroup.SortField + "&sortOrder=" + _featuredGroup.SortOrder;
                if (string.Compare(_featuredGroup.SortField, "modified", true) == 0)
                    _sortType = 3;
                else if (string.Compare(_featuredGroup.SortField, "title", true) == 0)
                    _sortType = 5;
                else if (string.Compare(_featuredGroup.SortField, "owner", true) == 0)
                    _sortType = 6;
                else if (string.Compare(_featuredGroup.SortField, "avgrating", true) == 0)
                    _sortType = 1;
                else if (string.Compare(_featuredGroup.SortField, "numviews", true) == 0)
                    _sortType = 2;
                else if (string.Compare(_featuredGroup.SortField, "created", true) == 0)
                    _sortType = 4;
                else
                    _sortType = 3;

            }
            else if (sort == 1)
            {
                queryText += "&sortField=avgrating&sortOrder=desc";
            }
            else if (sort == 2)
            {
                queryText += "&sortField=numviews&sortOrder=desc";
            }
            else if (sort == 3)
            {
                queryText += "&sortField=modified&sortOrder=desc";
            }
            else if (sort == 4)
            {
                queryText += "&sortField=type&sortOrder=asc";
            }
            else if (sort == 5)
            {
                queryText += "&sortField=title&sortOrder=asc";
            }
            else if (sort == 6)
            {
                queryText += "&sortField=owner&sortOrder=asc";
            }

            if (featured)
            {
                MapCenterEnvironment.OnlineSearch.DoSearch(queryText, MapCenter_DownloadFeaturedItemsCompleted);
            }
            else
            {
                MapCenterEnvironment.OnlineSearch.DoSearch(queryText, MapCenter_DownloadSearchItemsCompleted);
            }
        }

        /// <summary>
        /// show the search results
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_DownloadSearchItemsCompleted(object sender, DownloadStringCompletedEventArgs2 e)
        {
            // download is completed
            CreateSearchPage(e, false);
        }

        /// <summary>
        ///  show the featured items from the group results
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_DownloadFeaturedItemsCompleted(object sender, DownloadStringCompletedEventArgs2 e)
        {
            // download is completed
            CreateSearchPage(e, true);
        }

        /// <summary>
        /// wire up the search results with the search page UI
        /// </summary>
        /// <param name="e"></param>
        /// <param name="featured"></param>
        private void CreateSearchPage(DownloadStringCompletedEventArgs2 e, bool featured)
        {
            try
            {
                // show the results
                var jsonSerializer = new JavaScriptSerializer();
                OnlineSearchResponse search = jsonSerializer.Deserialize<OnlineSearchResponse>(e.Result);

                FeaturedPage page = new FeaturedPage(searchBox.SearchString(), search, _sortType, featured);
                searchFrame.NavigationService.Navigate(page);
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine(ex.Message);
            }
        }

        #endregion

        #region Groups Search

        /// <summary>
        /// search for groups via query
        /// </summary>
        /// <param name="searchText"></param>
        /// <param name="startIndex"></param>
        public void DoGroupSearch(string searchText, int startIndex)
        {
            if (startIndex == 0)
            {
                searchBox.SearchTextBox.Text = searchText;
                searchBox.SearchGroups.IsChecked = true;
            }

            // lets restrict groups to current oranization
            if (MapCenterEnvironment.OnlyGroupSearchOrg == true
                && MapCenterEnvironment.OnlineSearch.Organization != null
                && MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant && !string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name))
            {
                var orgFilter = " AND (accountid:" + MapCenterEnvironment.OnlineSearch.Organization.Id + ")";
                searchText += orgFilter;
            }

            string queryText = searchText.Replace(" ", "%20");

            // lets get many pages at a time...
            if (startIndex > 0)
                queryText = queryText + "&start=" + startIndex.ToString();

            queryText = queryText + "&num=100";


            MapCenterEnvironment.OnlineSearch.DoGroupSearch(queryText, MapCenter_DownloadGroupsCompleted);
        }

        /// <summary>
        /// build group result data
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_DownloadGroupsCompleted(object sender, DownloadStringCompletedEventArgs2 e)
        {
            try
            {
                // show the results
                var jsonSerializer = new JavaScriptSerializer();
                OnlineSearchGroupsResponse groups = jsonSerializer.Deserialize<OnlineSearchGroupsResponse>(e.Result);

                GroupsPage page = new GroupsPage(searchBox.SearchString(), groups);
                searchFrame.NavigationService.Navigate(page);
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine(ex.Message);
            }
        }

        #endregion

        #region Nav Menu

        /// <summary>
        /// Back to last search page (before going into content page)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void BackButton_Click(object sender, RoutedEventArgs e)
        {
            if (searchFrame.NavigationService.CanGoBack)
            {
                searchFrame.NavigationService.GoBack();
                searchBox.ClearSearch();
            }
        }

        /// <summary>
        /// go to next search page (after last back call)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void ForwardButton_Click(object sender, RoutedEventArgs e)
        {
            if (searchFrame.NavigationService.CanGoForward)
            {
                searchFrame.NavigationService.GoForward();
                searchBox.ClearSearch();
            }
        }

        /// <summary>
        /// Find all the groups the user is a member of
        /// </summary>
        public void ShowMyGroups()
        {
            if (MapCenterEnvironment.OnlineSearch.IsSignedIn() == false)
            {
                return;
            }

            // get user information, groups are included
            MapCenterEnvironment.OnlineSearch.FindUserName(MapCenter_DownloadMyGroupsCompleted);
        }

        /// <summary>
        /// again, GetUser call provide groups (Group List view item uses same API used by GetGroups() API to get info, so no need to separately call GetGroups)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_DownloadMyGroupsCompleted(object sender, FindUserNameEventArgs e)
        {
            if (e.Error != null || e.result.Groups == null)
            {
                return;
            }

            OnlineSearchGroupsResponse groups = new OnlineSearchGroupsResponse();
            groups.Results = e.result.Groups;
            groups.Total = e.result.Groups.Count();
            groups.Start = 0;

            if (ShowMapsAndData == false)
            // remove the CanManage state from all groups when in Add Data mode
            {
                foreach (var group in groups.Results)
                {
                    group.CanManage = false;
                }
            }
            GroupsPage page = new GroupsPage("", groups);
            searchFrame.NavigationService.Navigate(page);
        }

        /// <summary>
        /// show content for user
        /// </summary>
        private void ShowMyContent()
        {
            if (MapCenterEnvironment.OnlineSearch.IsSignedIn() == false)
            {
                return;
            }

            MapCenterEnvironment.OnlineSearch.FindUserContent(
                MapCenter_DownloadMyContentCompleted
                );
        }

        /// <summary>
        /// user my content response
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void MapCenter_DownloadMyContentCompleted(object sender, DownloadStringCompletedEventArgs2 e)
        {
            OnlineUserContentResponse searchResult;

            try
            {
                // load JSON response
                var jsonSerializer = new JavaScriptSerializer();
                searchResult = jsonSerializer.Deserialize<OnlineUserContentResponse>(e.Result);
            }
            catch (Exception ex)
            {
                System.Diagnostics.Trace.WriteLine(ex.Message);
                return;
            }

            // add post processing sorting...
            var goodItems = new SortableObservableCollection<OnlineUserItem>();

            foreach (var item in searchResult.Items)
            {
                // just add valid items
                if (Utilities.IsValidItem(item.Type))
                {
                    if (item.TypeKeywords == null || item.TypeKeywords.Contains("ArcGIS Pro") == false)
                    {
                        if (ShowMapsAndData == false)
                        {
                            // any items shown are not editable under add data mode
                            item.Editable = false;
                        }
                        goodItems.Add(item);
                    }
                }
            }

            // no folders, sort the valid Items
            if (searchResult.Folders.Count == 0)
            {
                goodItems.Sort(item => item.Title, ListSortDirection.Ascending);
                MyContentPage page = new MyContentPage(goodItems);
                searchFrame.NavigationService.Navigate(page);
            }
            else
            {
                int foundFolder = 0;
                // when there are folders we need to load them sequentially
                foreach (OnlineFolder folder in searchResult.Folders)
                {
                    MapCenterEnvironment.OnlineSearch.FindUserContentInFolder(folder.Id,
                        (senderFolder, eFolder) =>
                        {
                            OnlineUserContentResponse folderContent;

                            foundFolder++;
                            try
                            {
                                // load JSON response
                                var jsonSerializer = new JavaScriptSerializer();
                                folderContent = jsonSerializer.Deserialize<OnlineUserContentResponse>(eFolder.Result);
                            }
                            catch (Exception ex)
                            {
                                System.Diagnostics.Trace.WriteLine(ex.Message);
                                return;
                            }
                            if (folderContent.Items != null)
                            {
                                foreach (OnlineUserItem folderItem in folderContent.Items)
                                {
                                    // just add valid items
                                    if (Utilities.IsValidItem(folderItem.Type))
                                    {
                                        if (ShowMapsAndData == false)
                                        {
                                            // any items shown are not editable under add data mode
                                            folderItem.Editable = false;
                                        }
                                        folderItem.FolderId = eFolder.UserState as string;
                                        goodItems.Add(folderItem);
                                    }
                                }
                            }

                            // all done? lets sort the Items
                            if (foundFolder == searchResult.Folders.Count)
                            {
                                goodItems.Sort(item => item.Title, ListSortDirection.Ascending);
                                MyContentPage page = new MyContentPage(goodItems);
                                searchFrame.NavigationService.Navigate(page);
                            }
                        }
                        , folder.Id
                        );
                }
            }
        }
        #endregion

        #region Change User Events
        /// <summary>
        /// Sign into the server
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Signin_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            MapCenterEnvironment.OnlineSearch.SignIn(
                ex =>
                {

                    // note, may not be signed in, because user clicked sign out button
                    UpdateSignInControls();

                    // reset the content
                    if (searchFrame.NavigationService.Content is FeaturedPage)
                    {
                        ShowFeaturedContent();
                    }
                }
                );
        }

        /// <summary>
        /// Sign out from the server
        /// </summary>
        private void Signout_MouseDown(object sender, System.Windows.Input.MouseButtonEventArgs e)
        {
            MapCenterEnvironment.OnlineSearch.SignOut(ex =>
                {
                    MapCenterEnvironment.OnlineSearch.User = null;
                    Signin.Visibility = Visibility.Visible;
                    Signout.Visibility = Visibility.Collapsed;
                    UserName.Visibility = Visibility.Collapsed;
                    UserName.Text = "";
                    MyGroupsButton.Visibility = Visibility.Collapsed;
                    MyMapsButton.Visibility = Visibility.Collapsed;
                    MyNotificationsButton.Visibility = Visibility.Collapsed;

                    // setup data to clear back entries
                    _clearBackEntries = true;
                    // set search to not be scoped
                    searchBox.SetDefaultText(null);

                    ShowFeaturedContent();
                });
        }

        /// <summary>
        /// change the color of the sign-out text on mouse hovering
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Signing_MouseEnter(object sender, System.Windows.Input.MouseEventArgs e)
        {
            TextBlock signing = sender as TextBlock;
            SolidColorBrush mySolidColorBrush = new SolidColorBrush();
            mySolidColorBrush.Color = System.Windows.Media.Colors.LightSlateGray;
            signing.Foreground = mySolidColorBrush;
        }

        /// <summary>
        /// change the color of the sign-out text on mouse hovering
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        void Signing_MouseLeave(object sender, System.Windows.Input.MouseEventArgs e)
        {
            TextBlock signing = sender as TextBlock;
            SolidColorBrush mySolidColorBrush = new SolidColorBrush();
            mySolidColorBrush.Color = System.Windows.Media.Colors.White;
            signing.Foreground = mySolidColorBrush;
        }

        #endregion

        #region Toolbar Menu Events

        /// <summary>
        /// featured content (including its from when groups)
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void FeaturedMaps_Button_Click(object sender, RoutedEventArgs e)
        {
            ShowFeaturedContent();
        }

        /// <summary>
        /// Find and display my groups
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MyGroups_ButtonClick(object sender, RoutedEventArgs e)
        {
            ShowMyGroups();
        }

        /// <summary>
        /// Find result for maps I own
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void MyContent_Button_Click(object sender, RoutedEventArgs e)
        {
            ShowMyContent();
        }

        /// <summary>
        /// Get notifications
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Notifications_ButtonClick(object sender, RoutedEventArgs e)
        {
            if (_totalMessages == 0)
                return;
            NotificationsDialog notificationsDialog = new NotificationsDialog();
            notificationsDialog.Owner = this;
            notificationsDialog.ShowInTaskbar = false;
            notificationsDialog.ShowDialog();
            if (notificationsDialog._messages.Count() == 0)
                MyNotificationsButton.Visibility = Visibility.Collapsed;
            // update Notications, ...
            UpdateSignInControls();
        }


        #endregion

        #region NewGroupDialog
        // new group button was pressed
        private void NewGroup_Click(object sender, RoutedEventArgs e)
        {
            NewGroupDialog ngd = new NewGroupDialog();
            ngd.Owner = this;
            ngd.ShowInTaskbar = false;
            if (ngd.ShowDialog() == false)
            {
                return;
            }

            // show a group details page in update mode (null query instead of featured content query)
            GroupDetailsPage page = new GroupDetailsPage("", ngd.GroupItem, null);
            searchFrame.NavigationService.Navigate(page);
        }

        // split button was pressed (where menu is shown)
        private void MyGroups_Split_ButtonClick(object sender, System.Windows.RoutedEventArgs e)
        {
            Button splitButton = Utilities.GetParentOfType<Button>(sender as DependencyObject);

            if (splitButton == null)
            {
                return;
            }

            // set up a reference to the parent Button.
            splitButton.ContextMenu.PlacementTarget = splitButton;

            // set the placement mode for the ContextMenu to bottom so the context menu is displayed below the button.
            splitButton.ContextMenu.Placement = System.Windows.Controls.Primitives.PlacementMode.Bottom;
            ContextMenuService.SetPlacement(splitButton, System.Windows.Controls.Primitives.PlacementMode.Bottom);
            splitButton.ContextMenu.IsOpen = true;
            e.Handled = true;
        }
        #endregion

        #region Check for new Version (from arcgis.com server)

        string GetArcGISOnlineUpdateURL()
        {
            string url = "";
            try
            {
                var serverConnection = new ArcGISSingleSignonClass() as IArcGISSingleSignon;
                serverConnection.GetURI(esriArcGISUri.esriArcGISUpdateServer, ref url);
            }
            catch (Exception)
            {
            }

            return url;
        }

        private void CheckForNewVersion()
        {
            // only look for a new version once a week
            try
            {
                DateTime now = DateTime.Now;
                int daysSinceLastCheck = 10;
                string keyName = "HKEY_CURRENT_USER\\SOFTWARE\\ESRI\\ArcGIS Online\\";
                object lastUpdate = Registry.GetValue(keyName, "LastAGOUpdate", null);
                if (lastUpdate != null)
                {
                    DateTime lastCheck = DateTime.Parse(lastUpdate.ToString());
                    daysSinceLastCheck = (now - lastCheck).Days;
                }
                if (daysSinceLastCheck < 7)
                    return;
                Registry.SetValue(keyName, "LastAGOUpdate", now.ToString(), RegistryValueKind.String);
            }
            catch
            {
            }

            string updateURL = GetArcGISOnlineUpdateURL();
            // add the path to the file we want
            updateURL += "arcgisdesktopagoaddinversion.xml";
            var tempPath = Path.GetTempPath() + Path.GetRandomFileName();
            tempPath = Path.ChangeExtension(tempPath, "xml");

            MapCenterEnvironment.OnlineSearch.DownloadExternalFile(updateURL, tempPath, DownloadUpdateXMLVersionFileCompleted);
        }

        void DownloadUpdateXMLVersionFileCompleted(object sender, AsyncCompletedEventArgs e)
        {
            if (e.Error != null)
                return;
            string fileName = (e.UserState as string);
            try
            {
                // load XML response
                System.Xml.XmlDocument vdoc = new XmlDocument();
                vdoc.XmlResolver = null;
                vdoc.Load(fileName);
                XmlNode version = vdoc.SelectSingleNode("version");
                if (version == null)
                    return;
                var versionNumber = version.GetAttributeValue("number");
                if (versionNumber == "")
                    return;
                double updateVersion;
                if (!double.TryParse(versionNumber, out updateVersion))
                    double.TryParse(versionNumber, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, out updateVersion);

                double currentVersion;
                if (!double.TryParse(ThisAddIn.Version, out currentVersion))
                    double.TryParse(ThisAddIn.Version, System.Globalization.NumberStyles.Any, System.Globalization.CultureInfo.InvariantCulture, out currentVersion);
                if (updateVersion <= currentVersion)
                    return;
                if (MessageBox.Show(this, Properties.Resources.UpdateVersionMsg, Properties.Resources.UpdateVersionCaption, MessageBoxButton.YesNoCancel, MessageBoxImage.Question) != MessageBoxResult.Yes)
                {
                    return;
                }
                var updatePath = version.GetAttributeValue("download");
                if (updatePath == "")
                    return;
                string downLoadPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + @"\" + Properties.Resources.ArcGISFolder + @"\ESRI.ArcGIS.MapCenter.esriAddIn";

                MapCenterEnvironment.OnlineSearch.DownloadExternalFile(updatePath, downLoadPath, DownloadUpdatedAddinFileCompleted);

            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
            File.Delete(fileName);
        }

        void DownloadUpdatedAddinFileCompleted(object sender, AsyncCompletedEventArgs e)
        {
            if (e.Error != null)
                return;

            try
            {
                string fileName = (e.UserState as string);
                if (File.Exists(fileName))
                {
                    Process.Start(fileName);
                }
                MessageBox.Show(this, Properties.Resources.VersionUpdatedMsg, Properties.Resources.UpdateVersionCaption, MessageBoxButton.OK, MessageBoxImage.Asterisk);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.InnerException != null ? ex.InnerException.Message : ex.Message);
            }
        }

        #endregion
    }
}
