/*
 * Details control whose close button hides the control and raises a bubbling Closed routed event,
 * so an ancestor can react to it.
 */
using System.Windows;
using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Shows the item in its DataContext; the close button raises Closed.
    /// </summary>
    public partial class ItemDetails : UserControl
    {
        /// <summary>
        /// Registered once per type with bubbling, so a parent can listen for
        /// ItemDetails.ClosedEvent without a direct reference to the control.
        /// </summary>
        public static readonly RoutedEvent ClosedEvent = EventManager.RegisterRoutedEvent(
            "Closed", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(ItemDetails));

        public event RoutedEventHandler Closed
        {
            add { AddHandler(ClosedEvent, value); }
            remove { RemoveHandler(ClosedEvent, value); }
        }

        public ItemDetails()
        {
            InitializeComponent();
        }

        private void CloseButton_Click(object sender, RoutedEventArgs e)
        {
            // The control collapses before the event is raised, so handlers already see it hidden.
            Visibility = Visibility.Collapsed;
            RaiseEvent(new RoutedEventArgs(ClosedEvent, this));
        }
    }
}
