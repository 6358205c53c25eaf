using System.Windows;
using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// The signed-in user's items; Add closes the window and adds the item to the map.
    /// </summary>
    public partial class MyContentPage : Page
    {
        public MyContentPage(SortableObservableCollection<OnlineUserItem> items)
        {
            InitializeComponent();
            FlowDirection = MapCenterEnvironment.FlowDirection;
            ResultListBox.ItemsSource = items;
        }

        private void AddButton_Click(object sender, RoutedEventArgs e)
        {
            var item = (OnlineUserItem)((Button)sender).DataContext;
            Window.GetWindow(this).Close();
            Utilities.AddArcGISOnlineItemToDesktopApp(item);
        }
    }
}
