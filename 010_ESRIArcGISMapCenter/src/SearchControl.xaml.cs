/*
 * The search box raises a bubbling Search routed event when the button is clicked or Enter is
 * pressed. The event carries the typed text and whether items or groups were chosen. A placeholder
 * text is shown while the box is empty and hidden once the user types.
 */
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// The search box: text, a choice of items or groups, and the Search event.
    /// </summary>
    public partial class SearchControl : UserControl
    {
        /// <summary>
        /// Bubbling routing lets any ancestor element handle Search without holding a reference to
        /// this control.
        /// </summary>
        public static readonly RoutedEvent SearchEvent = EventManager.RegisterRoutedEvent(
            "Search", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(SearchControl));

        public event RoutedEventHandler Search
        {
            add { AddHandler(SearchEvent, value); }
            remove { RemoveHandler(SearchEvent, value); }
        }

        public SearchControl()
        {
            InitializeComponent();
        }

        public string SearchString()
        {
            return SearchTextBox.Text;
        }

        public void ClearSearch()
        {
            // Setting the text to "" also fires TextChanged, which brings the placeholder back.
            SearchTextBox.Text = "";
        }

        /// <summary>
        /// The text shown while the box is empty; null or "" shows none.
        /// </summary>
        public void SetDefaultText(string text)
        {
            DefaultText.Text = text ?? "";
        }

        private void RaiseSearch()
        {
            // IsChecked is a nullable bool, so an unset choice counts as false, which means
            // groups.
            RaiseEvent(new SearchEventArgs(SearchEvent, SearchString(), SearchData.IsChecked == true));
        }

        private void SearchButton_Click(object sender, RoutedEventArgs e)
        {
            RaiseSearch();
        }

        private void SearchTextBox_KeyDown(object sender, KeyEventArgs e)
        {
            // Only Enter triggers a search; other keys pass through to the box.
            if (e.Key == Key.Enter)
                RaiseSearch();
        }

        private void SearchTextBox_TextChanged(object sender, TextChangedEventArgs e)
        {
            // The placeholder is a separate element laid over the box and is toggled on every
            // edit.
            DefaultText.Visibility = string.IsNullOrEmpty(SearchTextBox.Text) ? Visibility.Visible : Visibility.Collapsed;
        }
    }

    public class SearchEventArgs : RoutedEventArgs
    {
        public SearchEventArgs(RoutedEvent routedEvent, string searchString, bool searchData)
            : base(routedEvent)
        {
            SearchString = searchString;
            SearchData = searchData;
        }

        public string SearchString { get; private set; }

        /// <summary>
        /// True to search items, false to search groups.
        /// </summary>
        public bool SearchData { get; private set; }
    }
}
