/*
 * Displays a header for a result list: the query or a title, a "results" count or range line, and
 * a sort combo box. Init fills these from paging values. A user sort choice raises a bubbling
 * SortUpdated event, and the combo is then put back to its previous item. The shared
 * _ignoreNextSelChange flag keeps changes made by code from raising the event.
 */
using System.Windows;
using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    public partial class ResultsBanner : UserControl
    {
        public ResultsBanner()
        {
            InitializeComponent();

            this.FlowDirection = MapCenterEnvironment.FlowDirection;
        }

        /// <summary>
        /// Starts as true, so the first SelectionChanged the control receives is swallowed. It is
        /// set again before each selection change made by code.
        /// </summary>
        private bool _ignoreNextSelChange = true;

        public static readonly RoutedEvent SortUpdatedEvent = EventManager.RegisterRoutedEvent(
            "SortUpdated", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(ItemDetails));

        public event RoutedEventHandler SortUpdated
        {
            add { AddHandler(SortUpdatedEvent, value); }
            remove { RemoveHandler(SortUpdatedEvent, value); }
        }

        public void Init(string query, string pastText, string title, int nextStart, int total, int start, int sortType)
        {
            PastText.Text = pastText + ": ";

            // With an empty query, the title replaces the prefix text.
            if (string.IsNullOrEmpty(query))
            {
                PastText.Text = title;
            }

            CurrentText.Text = query;

            string resultText = Properties.Resources.Results;

            // A nextStart of -1 marks the last or only page, and a start of -1 means nothing is
            // shown. With start 1 the text is "total Results". With start 11 and total 45 the
            // range is 11..45. With nextStart given, for example start 11, nextStart 21 and total
            // 45, the format gets 11, 20 and 45.
            if (nextStart == -1)
            {
                if (start == -1)
                {
                    ResultText.Text = "";
                }
                else
                {
                    if (start == 1)
                    {
                        ResultText.Text = total + " " + resultText;
                    }
                    else
                    {
                        ResultText.Text = resultText + string.Format(
                            Properties.Resources.ResultsFormat, start, total, total);
                    }
                }
            }
            else
            {
                ResultText.Text = resultText + string.Format(
                         Properties.Resources.ResultsFormat, start, nextStart - 1, total);
            }

            // The sort controls are only made visible here and are never hidden by Init, so they
            // stay shown after an earlier call made them visible.
            if (total > 1 && sortType >= 0)
            {
                SortText.Visibility = System.Windows.Visibility.Visible;
                SortCombo.Visibility = System.Windows.Visibility.Visible;

                if (SortCombo.SelectedIndex != sortType)
                {
                    _ignoreNextSelChange = true;
                    SortCombo.SelectedIndex = sortType;
                }
            }
        }

        private void ComboBox_SelectionChanged(object sender, System.Windows.Controls.SelectionChangedEventArgs e)
        {
            if (_ignoreNextSelChange)
            {
                _ignoreNextSelChange = false;
                return;
            }

            // The combo is put back to the item that was just deselected, and the flag stops that
            // revert from raising the event again. The new sort is expected to come back through a
            // later Init. This assumes RemovedItems is not empty.
            RaiseEvent(new RoutedEventArgs(ResultsBanner.SortUpdatedEvent));

            _ignoreNextSelChange = true;
            SortCombo.SelectedValue = (e.RemovedItems[0]);
        }
    }
}
