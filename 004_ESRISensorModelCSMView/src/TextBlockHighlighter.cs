/*
 * Adds attached properties to a WPF TextBlock that highlight every case-insensitive occurrence of
 * a match string. It does this by splitting the text into Runs, and the matched Runs get the
 * HighlightColor background and the Forecolor foreground. Match, HighlightColor and Forecolor all
 * use the same change callback, so changing any one of them redraws the text. Clearing Match
 * merges the Runs back into one, and can restore a Text binding described in the Tag. A match also
 * makes a parent StackPanel visible.
 */
using System.Text;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Media;

namespace ESRI.SensorModel.CSM.View
{
    public static class TextBlockHighlighter
    {
        public static readonly DependencyProperty MatchProperty = DependencyProperty.RegisterAttached
            ("Match", typeof(string), typeof(TextBlockHighlighter),
                new PropertyMetadata(MatchText));

        public static string GetMatch(DependencyObject obj)
        {
            return (string)obj.GetValue(MatchProperty);
        }

        public static void SetMatch(DependencyObject obj, string value)
        {
            obj.SetValue(MatchProperty, value);
        }

        /// <summary>
        /// Throws for any object that is not a TextBlock, and ignores a null one.
        /// </summary>
        private static void MatchText(DependencyObject d, DependencyPropertyChangedEventArgs e)
        {
            if (d == null)
                return;

            if(!(d is TextBlock))
                throw new System.InvalidOperationException("Only valid for TextBlock");

            TextBlock text = d as TextBlock;

            // shuffle back to a string.
            string txt = text.Text;

            // More than one inline means an earlier pass split the text. Rejoining it into a
            // single Run lets each pass start from plain text.
            if (text.Inlines.Count > 1)
            {
                StringBuilder sb = new StringBuilder();
                foreach (var inline in text.Inlines)
                {
                    sb.Append(new TextRange(inline.ContentStart, inline.ContentEnd).Text);
                }
                text.Inlines.Clear();
                text.Inlines.AddRange(new[] { new Run(sb.ToString()) });
            }

            string match = (string)d.GetValue(MatchProperty);

            if (string.IsNullOrEmpty(match))
            {
                // Restores the binding only when Text has none. The path is taken from a Tag such
                // as "B::Name", which splits into "B", "" and "Name", giving "Name".
                if (text.GetBindingExpression(TextBlock.TextProperty) == null && text.Tag != null && text.Tag.ToString().StartsWith("B::"))
                    text.SetBinding(TextBlock.TextProperty, text.Tag.ToString().Split(':')[2]);

                return;
            }


            // The comparison ignores case under the current culture.
            int index = txt.IndexOf(match, System.StringComparison.CurrentCultureIgnoreCase);
            if (index < 0)
                return;

            // Only ever makes the panel visible; nothing here hides it again.
            if (text.Parent is StackPanel panel)
                panel.Visibility = Visibility.Visible;

            var highlightBrush = (Brush)d.GetValue(HighlightColorProperty);
            var forecolorBrush = (Brush)d.GetValue(ForecolorProperty);

            // Finally, insert things into the inline.

            text.Inlines.Clear();

            // Each pass adds the text before the match and the matched slice, which keeps its
            // original casing, then drops that prefix. For example, "abcab" with "ab" gives "",
            // "ab", then "c", "ab", leaving "".
            do
            {
                text.Inlines.AddRange(new[]
                {
                    new Run(txt.Substring(0, index)),
                    new Run(txt.Substring(index, match.Length)) { Background = highlightBrush, Foreground = forecolorBrush}
                });

                txt = txt.Substring(index + match.Length);

                index = txt.IndexOf(match, System.StringComparison.CurrentCultureIgnoreCase);
            } while (index >= 0);

            // Adds the tail after the last match as an unhighlighted Run.
            text.Inlines.Add(new Run(txt));
        }

        /// <summary>
        /// Defaults to yellow, and a change redraws the highlighting.
        /// </summary>
        public static readonly DependencyProperty HighlightColorProperty = DependencyProperty.RegisterAttached
            ("HighlightColor", typeof(Brush), typeof(TextBlockHighlighter),
                new PropertyMetadata(Brushes.Yellow, MatchText));
        public static Brush GetHighlightColor(DependencyObject obj)
        {
            return (Brush)obj.GetValue(HighlightColorProperty);
        }

        public static void SetHighlightColor(DependencyObject obj, Brush value)
        {
            obj.SetValue(HighlightColorProperty, value);
        }

        /// <summary>
        /// Defaults to black, and a change redraws the highlighting.
        /// </summary>
        public static readonly DependencyProperty ForecolorProperty = DependencyProperty.RegisterAttached
("Forecolor", typeof(Brush), typeof(TextBlockHighlighter),
    new PropertyMetadata(Brushes.Black, MatchText));
        public static Brush GetForecolor(DependencyObject obj)
        {
            return (Brush)obj.GetValue(ForecolorProperty);
        }

        public static void SetForecolor(DependencyObject obj, Brush value)
        {
            obj.SetValue(ForecolorProperty, value);
        }
    }
}
