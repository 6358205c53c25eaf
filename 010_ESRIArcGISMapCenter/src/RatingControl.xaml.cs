/*
 * Shows a rating as a row of up to five toggle buttons held in Stack and keeps them in sync with a
 * two-way bindable float Rating. Setting Rating, from code, a binding or a button click, runs
 * RatingChanged, which checks the first N buttons and unchecks the rest. A click reads the rating
 * from the button's name, stores it in Rating and raises a bubbling Click event. Hovering marks
 * buttons through Tag as a preview, and leaving the control clears those marks.
 */
using System;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Controls.Primitives;
using System.Windows.Input;

namespace ESRI.ArcGIS.MapCenter
{
    public partial class RatingControl : UserControl
    {
        public RatingControl()
        {
            InitializeComponent();

            // The layout direction is copied once at construction, so a later change to the
            // environment value does not reach an existing control.
            FlowDirection = MapCenterEnvironment.FlowDirection;
        }

        //Initialize the DependencyProperty used to enable binding of the rating value
        public static readonly DependencyProperty RatingProperty = DependencyProperty.Register(
            "Rating", typeof(float), typeof(RatingControl), new FrameworkPropertyMetadata(
                (float)0, FrameworkPropertyMetadataOptions.BindsTwoWayByDefault, RatingChanged));

        //Getter/Setter for use in XAML or VB.NET
        public float Rating
        {
            get { return (float)GetValue(RatingProperty); }
            set { SetValue(RatingProperty, value); }
        }

        //Initialize the RoutedEvent used to enable using the Click event as a delegate
        public static readonly RoutedEvent ClickEvent = EventManager.RegisterRoutedEvent(
            "Click", RoutingStrategy.Bubble, typeof(RoutedEventHandler), typeof(RatingControl));

        //Add/Remove delegates for Click event
        public event RoutedEventHandler Click
        {
            add { AddHandler(ClickEvent, value); }
            remove { RemoveHandler(ClickEvent, value); }
        }

        //Handle DependancyProperty changes
        private static void RatingChanged(DependencyObject sender, DependencyPropertyChangedEventArgs e)
        {
            RatingControl rc = (RatingControl)sender;
            // The value is rounded to a whole star count, then clamped to 0..5. For example, 3.6
            // gives 4 and 7 gives 5. Math.Round rounds midpoints to even, so 2.5 gives 2.
            int stars = (int)Math.Round((float)e.NewValue, 0);

            if (stars <= 0)
            {
                stars = 0;
            }
            if (stars >= 6)
            {
                stars = 5;
            }

            // Every child of Stack is assumed to be a ToggleButton, and a non-button child would
            // cause a null dereference below. The clamp keeps the first loop within five children.
            UIElementCollection children = rc.Stack.Children;

            for (int i = 0; i < stars; i++)
            {
                ToggleButton rate = children[i] as ToggleButton;
                rate.IsChecked = true;
                // Clearing Tag also drops any hover preview, so the buttons show only the
                // committed state.
                rate.Tag = null;
            }

            for (int i = stars; i < children.Count; i++)
            {
                ToggleButton rate = children[i] as ToggleButton;
                rate.IsChecked = false;
                rate.Tag = null;
            }

        }

        //Event Handler for Click event from children
        private void RatingButtonClickEventHandler(object sender, RoutedEventArgs e)
        {
            string name = (sender as ToggleButton).Name;
            // The text after the button name's first character is parsed as the rating. A name
            // whose remainder is not an integer makes int.Parse throw. Assigning Rating runs
            // RatingChanged before Click is raised, so Click handlers already see the new value.
            Rating = int.Parse(name.Remove(0, 1));
            RaiseEvent(new RoutedEventArgs(RatingControl.ClickEvent, this));
        }

        //Handles styling ratings based on user action
        private void Rating_MouseEnter(object sender, MouseEventArgs e)
        {
            var rate = sender as ToggleButton;

            if (rate == null)
            {
                return;
            }

            if (!IsEnabled)
            {
                return;
            }
            UIElementCollection children = Stack.Children;
            // Gives the zero-based index of the hovered button, so a remainder of "3" gives 2 and
            // previews buttons 0 through 2.
            int indx = int.Parse(rate.Name.Remove(0, 1)) - 1;

            for (int i = 0; i <= indx; i++)
            {
                rate = children[i] as ToggleButton;
                if (rate.IsChecked == false)
                {
                    // Tag "1" marks an unchecked button inside the hover range, and "2" marks one
                    // that is already checked.
                    rate.Tag = "1";
                }
                if (rate.IsChecked == true)
                {
                    rate.Tag = "2";
                }
            }
            for (int i = indx + 1; i < children.Count; i++)
            {
                rate = children[i] as ToggleButton;
                rate.Tag = null;
            }
        }

        //Clean tags on leave
        private void Control_MouseLeave(object sender, MouseEventArgs e)
        {
            UIElementCollection children = Stack.Children;

            // Exactly five children are assumed here, so a Stack with fewer than five would fail
            // on indexing.
            for (int i = 0; i < 5; i++)
            {
                ToggleButton rate = children[i] as ToggleButton;
                rate.Tag = null;
            }
        }
    }
}
