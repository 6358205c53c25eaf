using System.Collections.ObjectModel;
using System.Windows;
using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// A list of groups; Open shows the group's page.
    /// </summary>
    public partial class GroupsPage : Page
    {
        private string _query;
        private ObservableCollection<OnlineSearchGroupItem> _groups;

        public GroupsPage(string query, OnlineSearchGroupsResponse groups)
        {
            InitializeComponent();
            FlowDirection = MapCenterEnvironment.FlowDirection;
            _query = query;
            // A group page removes its group from this list when the user leaves or deletes it.
            _groups = new ObservableCollection<OnlineSearchGroupItem>(groups.Results);
            ResultListBox.ItemsSource = _groups;
        }

        private void OpenButton_Click(object sender, RoutedEventArgs e)
        {
            var group = (OnlineSearchGroupItem)((Button)sender).DataContext;
            NavigationService.Navigate(new GroupDetailsPage(_query, group, _groups));
        }
    }
}
