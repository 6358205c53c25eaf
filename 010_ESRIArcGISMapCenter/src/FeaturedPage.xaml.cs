/*
 * Code-behind for a page of search results. The constructor stores the query, sort index, featured
 * flag and the OnlineSearchResponse; for a named multi-tenant organization, it also shows the
 * organization panel and decides whether the "only search org" checkbox appears. The Loaded
 * handler binds the results and derives the pager's page count and current page from Total, Num
 * and Start. Paging, sort changes, owner links and checkbox toggles all hand off to DoSearch on
 * the parent MapCenterWindow, passing the featured flag along. Splitter drags write sizes back to
 * MapCenterEnvironment so later pages reuse them.
 */
using System.Windows;
using System.Windows.Input;

using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    public partial class FeaturedPage : Page
    {
        /// <summary>
        /// Set from the data argument by an as-cast, so it is null for any other type; every
        /// handler reads it without checking, so callers are expected to pass an
        /// OnlineSearchResponse.
        /// </summary>
        OnlineSearchResponse _searchResult;

        string _query;
        int _sortType;
        bool _featured;
        /// <summary>
        /// Starts true so that setting IsChecked in the constructor does not run the Checked or
        /// Unchecked handlers and start a search; it is cleared at the end of the constructor.
        /// </summary>
        bool _ignoreCheckedEvents = true;

        public FeaturedPage(string query, object data, int sortType, bool featured)
        {
            InitializeComponent();        

            FlowDirection = MapCenterEnvironment.FlowDirection;

            _query = query;
            _sortType = sortType;
            _featured = featured;
            _searchResult = data as OnlineSearchResponse;

            // Binding, paging and banner setup wait for Loaded, when the page is in the visual
            // tree and the parent window can be found.
            this.Loaded += FeaturedPage_Loaded;

            //Display organization group and "search only within org" checkbox
            if (MapCenterEnvironment.OnlineSearch.Organization != null &&
                    MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant &&
                    (!string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name)))
            {
                // A stored height whose integer part is -1 leaves the row at its markup height;
                // any other value restores the height saved by the last horizontal splitter drag.
                if ((int)MapCenterEnvironment.FeaturedOrganizationWindowHeight.Value != -1)
                    Row1.Height = MapCenterEnvironment.FeaturedOrganizationWindowHeight;

                if (MapCenterEnvironment.OnlineSearch.Organization.TheThumbnail != null)
                    OrgainzationThumbnail.Source = MapCenterEnvironment.OnlineSearch.Organization.TheThumbnail;

                OrganizationGroup.Visibility = System.Windows.Visibility.Visible;
                HSplitter.Visibility = System.Windows.Visibility.Visible;
                GroupTitleDetails.Text = MapCenterEnvironment.OnlineSearch.Organization.Name;

                OrganizationDesc.Text = MapCenterEnvironment.OnlineSearch.Organization.Description;

                LimitSearchCheckBox.Content = string.Format(Properties.Resources.OnlySearchOrgFormat, MapCenterEnvironment.OnlineSearch.Organization.Name);

                if (featured) //hide checkbox on featured page
                {
                    LimitSearchCheckBox.Visibility = System.Windows.Visibility.Collapsed;
                }
                else
                {
                    //check visibility within org search.
                    if (MapCenterEnvironment.OnlineSearch.Organization.CanSearchPublic || MapCenterEnvironment.OnlineSearch.User.Role == "account_admin")
                    {
                        LimitSearchCheckBox.Visibility = System.Windows.Visibility.Visible;                        
                        // Mirrors the stored preference; the guard is still set here, so this
                        // assignment does not trigger a new search.
                        if (MapCenterEnvironment.OnlySearchOrg)                        
                            LimitSearchCheckBox.IsChecked = true;
                        else
                            LimitSearchCheckBox.IsChecked = false;
                    }
                    else
                    {
                        LimitSearchCheckBox.Visibility = System.Windows.Visibility.Collapsed;
                    }
                }
            }

            // From this point on, a user toggling the checkbox runs a new search.
            this._ignoreCheckedEvents = false;
        }

        void FeaturedPage_Loaded(object sender, RoutedEventArgs e)
        {
            Banner.SortUpdated += Banner_SortUpdated;

            DataContext = _searchResult;

            ResultListBox.ItemsSource = _searchResult.Results;

            // Ceiling division for the page count: with Total 45 and Num 20, 45 / 20 gives 2 and
            // the remainder 5 adds one, for 3 pages; when Num is 0 the count stays 0.
            int count = 0;

            if (_searchResult.Num > 0)
                count = _searchResult.Total / _searchResult.Num;

            if (_searchResult.Num > 0 && _searchResult.Total % _searchResult.Num > 0)
                count++;

            Pager.PageCount = count;
            Pager.CurrentPage = 0;
            
            // Start is 1-based and the pager is 0-based: with Start 41 and Num 20, (41 - 1) / 20
            // gives page 2, which is the third page.
            if (_searchResult.Num > 0)
                Pager.CurrentPage = (_searchResult.Start - 1) / _searchResult.Num;

            Banner.Init(_query, Properties.Resources.Search, Properties.Resources.Featured, _searchResult.NextStart, _searchResult.Total, _searchResult.Start, _sortType);
        }
        
        void Pager_PageClick(object sender, PageEventArgs e)
        {
            var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
            // Converts the 0-based page back to a 1-based start, the inverse of the Loaded
            // calculation: page 2 with Num 20 gives start 41.
            window.DoSearch(_searchResult.Query, e.Page * _searchResult.Num + 1, _featured, Banner.SortCombo.SelectedIndex);
        }

        private void OwnerButton_Click(object sender, RoutedEventArgs e)
        {
            var button = sender as HyperlinkButton;
            // Builds an owner query from the link's visible text and searches from start 0 without
            // passing a sort index.
            string query = "owner:" + button.hyperlinkContentText.Text;
            var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
            window.DoSearch(query, 0, _featured);
        }

        private void AddButton_Click(object sender, RoutedEventArgs e)
        {
            var item = Utilities.GetParentOfType<ListBoxItem>(sender as DependencyObject);

            // Selecting the row that contains the clicked button makes SelectedItem that row's
            // item, which is read on the next line.
            item.IsSelected = true;

            var searchItem = (OnlineSearchItem)ResultListBox.SelectedItem;

            if (searchItem == null)
                return;

            // The parent window is closed before the item is added, so the add runs after the
            // dialog is gone.
            this.Cursor = Cursors.Wait;
            var parentWindow = Utilities.GetParentOfType<System.Windows.Window>(sender as DependencyObject); 
            parentWindow.Close();
            Utilities.AddArcGISOnlineItemToDesktopApp(searchItem);
        }

        private void Details_Click(object sender, RoutedEventArgs e)
        {
            //Hide organization group and "search only within org" checkbox
            if (MapCenterEnvironment.OnlineSearch.Organization != null &&
                    MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant &&
                    (!string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name))) 
            {
                OrganizationGroup.Visibility = System.Windows.Visibility.Collapsed;
                HSplitter.Visibility = System.Windows.Visibility.Collapsed;
            }

            var item = Utilities.GetParentOfType<ListBoxItem>((Button)sender);

            // A width of 0 means the details column is closed; reopening it restores the last
            // width saved by a splitter drag.
            if ((int)Column3.Width.Value == 0)
                Column3.Width = MapCenterEnvironment.DetailsWindowWidth;

            ResultListBox.SelectedItem = item.DataContext;
            ItemDetailsControl.Visibility = Visibility.Visible;
            ResultListBox.ScrollIntoView(ResultListBox.SelectedItem);
            Splitter.Visibility = System.Windows.Visibility.Visible;
        }

        private void ItemDetailsControl_Closed(object sender, RoutedEventArgs e)
        {
            // Resets the column to zero width, the value Details_Click tests to decide whether to
            // restore the saved width.
            Column3.Width = new GridLength(0);
            Splitter.Visibility = System.Windows.Visibility.Collapsed;

            //Display organization group and "search only within org" checkbox
            if (MapCenterEnvironment.OnlineSearch.Organization != null &&
                    MapCenterEnvironment.OnlineSearch.Organization.PortalMode == PortalMode.MultiTenant &&
                    (!string.IsNullOrEmpty(MapCenterEnvironment.OnlineSearch.Organization.Name)))
            {
                OrganizationGroup.Visibility = System.Windows.Visibility.Visible;
                HSplitter.Visibility = System.Windows.Visibility.Visible;
            }
        }

        private void Splitter_H_DragCompleted(object sender, System.Windows.Controls.Primitives.DragCompletedEventArgs e)
        {
            //Remember new height
            MapCenterEnvironment.FeaturedOrganizationWindowHeight = Row1.Height;
        }

        private void Splitter_DragCompleted(object sender, System.Windows.Controls.Primitives.DragCompletedEventArgs e)
        {
            MapCenterEnvironment.DetailsWindowWidth = Column3.Width;
        }

        private void Banner_SortUpdated(object sender, RoutedEventArgs e)
        {
            var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
            // Reruns the same query from the same start with the newly chosen sort index.
            window.DoSearch(_searchResult.Query, _searchResult.Start, _featured, Banner.SortCombo.SelectedIndex);
        }

        private void LimitSearchCheckBox_Checked(object sender, RoutedEventArgs e)
        {
            if (_ignoreCheckedEvents)
                return;

            var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
            // Stores the preference globally so the new search and later pages use it, then
            // searches from start 0.
            MapCenterEnvironment.OnlySearchOrg = true;
            window.DoSearch(this._query, 0, _featured, Banner.SortCombo.SelectedIndex);
            // Reverts this page's checkbox with the guard set, so the revert does not fire
            // Unchecked and start a second, opposite search.
            _ignoreCheckedEvents = true;
            LimitSearchCheckBox.IsChecked = false;
            _ignoreCheckedEvents = false;
        }

        private void LimitSearchCheckBox_Unchecked(object sender, RoutedEventArgs e)
        {
            if (_ignoreCheckedEvents)
                return;
            var window = Utilities.GetParentOfType<MapCenterWindow>(sender as DependencyObject);
            // Same pattern as the Checked handler: store the preference, search again, then
            // restore the box with the guard set so the restore does not start another search.
            MapCenterEnvironment.OnlySearchOrg = false;
            window.DoSearch(this._query, 0, _featured, Banner.SortCombo.SelectedIndex);
            _ignoreCheckedEvents = true;
            LimitSearchCheckBox.IsChecked = true;
            _ignoreCheckedEvents = false;
        }
    }
}
