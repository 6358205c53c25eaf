/*
 * WPF binding helpers. A two-way Visibility/bool converter swaps direction when Inverted is set
 * and flips the bool meaning when Not is set. An ObservableCollection reorders itself in place by
 * a key, and a style selector alternates two styles across item containers.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Windows.Data;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// This converter determines if a bool represents a <see cref="Visibility"/> or visa versa for use in bindings and templates.
    /// <see cref="Inverted"/> may be used to short-hand supply the convert back value;
    /// <see cref="Not"/> inverts the meaning of the incoming bool.
    /// </summary>
    public class VisToBool : IValueConverter
    {
        public bool Inverted { get; set; }
        public bool Not { get; set; }

        object VisibilityToBool(object value)
        {
            if (!(value is Visibility))
                return DependencyProperty.UnsetValue;

            // XOR with Not: Visible with Not true gives false. Hidden and Collapsed both count as
            // not visible. Input that is not a Visibility returns UnsetValue, so the binding falls
            // back.
            return ((Visibility)value == Visibility.Visible) ^ Not;
        }
        object BoolToVisibility(object value)
        {
            if (!(value is bool))
                return DependencyProperty.UnsetValue;

            // A false result maps to Collapsed, never Hidden, so a round trip from Hidden comes
            // back as Collapsed.
            return ((bool)value ^ Not) ? Visibility.Visible : Visibility.Collapsed;
        }

        #region IValueConverter Members

        public object Convert(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (Inverted)
                return BoolToVisibility(value);
            else
                return VisibilityToBool(value);
        }
        
        public object ConvertBack(object value, Type targetType, object parameter, System.Globalization.CultureInfo culture)
        {
            if (Inverted)
                return VisibilityToBool(value);
            else
                return BoolToVisibility(value);
        }

        #endregion
    }

    public class SortableObservableCollection<T> : ObservableCollection<T>
    {
        /// <summary>
        /// A direction outside the two cases matches no branch, and the collection stays unchanged.
        /// </summary>
        public void Sort<TKey>(Func<T, TKey> keySelector, ListSortDirection direction)
        {
            switch (direction)
            {
                case ListSortDirection.Ascending:
                    {
                        InternalSort(Items.OrderBy(keySelector));
                    }
                    break;
                case ListSortDirection.Descending:
                    {
                        InternalSort(Items.OrderByDescending(keySelector));
                    }
                    break;
            }
        }

        public void Sort<TKey>(Func<T, TKey> keySelector, IComparer<TKey> comparer)
        {
            InternalSort(Items.OrderBy(keySelector, comparer));
        }

        /// <summary>
        /// The sorted list is built first because Move changes Items during the loop. Each Move
        /// puts one item at its final index and raises a Move notification instead of a reset. For
        /// [C,A,B], Move(1,0) gives [A,C,B], then Move(2,1) gives [A,B,C], and C is already in
        /// place.
        /// </summary>
        private void InternalSort(IEnumerable<T> sortedItems)
        {
            var sortedItemsList = sortedItems.ToList();

            foreach (var item in sortedItemsList)
            {
                Move(base.IndexOf(item), sortedItemsList.IndexOf(item));
            }
        }   
    }

    public class AlternatingRowStyleSelector : StyleSelector
    {
        public Style DefaultStyle { get; set; }
        public Style AlternateStyle { get; set; }
        /// <summary>
        /// The counter is shared across calls and restarts whenever the first item is styled.
        /// </summary>
        int i = 0;

        public override Style SelectStyle(object item, DependencyObject container)
        {
            ItemsControl itemsControl = ItemsControl.ItemsControlFromItemContainer(container);

            // This is a reference comparison. For containers requested for items 0, 1 and 2, i
            // becomes 1, 2 and 3, giving Default, Alternate and Default. Styles follow the order
            // in which containers are requested, not the item indexes.
            if(item == itemsControl.Items[0])
                i = 0;

            ++i;
            if (i % 2 == 1)
                return DefaultStyle;
            else
                return AlternateStyle;
        }
    }
}
