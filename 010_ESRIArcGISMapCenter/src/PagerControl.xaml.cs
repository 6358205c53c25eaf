/*
 * A pager that shows "page / count" and enables Previous and Next according to the 0-based current
 * page. It never changes the page itself: a click only raises PageClick with the requested index,
 * and the handler must set CurrentPage, which calls Update to redraw.
 */
using System;
using System.Windows;
using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Previous and next page buttons. Pages are 0-based; PageClick asks for the page clicked.
    /// </summary>
    public partial class PagerControl : UserControl
    {
        private int _pageCount;
        private int _currentPage;

        public event EventHandler<PageEventArgs> PageClick;

        public PagerControl()
        {
            InitializeComponent();
            // Runs with both counts 0, so the pager starts collapsed. It must come after
            // InitializeComponent because Update touches the named elements.
            Update();
        }

        public int PageCount
        {
            get { return _pageCount; }
            set { _pageCount = value; Update(); }
        }

        public int CurrentPage
        {
            get { return _currentPage; }
            set { _currentPage = value; Update(); }
        }

        private void Update()
        {
            // With one page or none there is nothing to page through, so the whole control is
            // collapsed.
            Visibility = _pageCount > 1 ? Visibility.Visible : Visibility.Collapsed;
            PageText.Text = (_currentPage + 1) + " / " + _pageCount;
            PreviousButton.IsEnabled = _currentPage > 0;
            // Example: with PageCount 3 and CurrentPage 2 the text reads "3 / 3", Previous is
            // enabled and Next is disabled.
            NextButton.IsEnabled = _currentPage < _pageCount - 1;
        }

        private void PreviousButton_Click(object sender, RoutedEventArgs e)
        {
            // Previous is disabled on page 0, so a click here never asks for -1.
            OnPageClick(_currentPage - 1);
        }

        private void NextButton_Click(object sender, RoutedEventArgs e)
        {
            OnPageClick(_currentPage + 1);
        }

        private void OnPageClick(int page)
        {
            if (PageClick != null)
                PageClick(this, new PageEventArgs { Page = page });
        }
    }

    public class PageEventArgs : EventArgs
    {
        public int Page { get; set; }
    }
}
