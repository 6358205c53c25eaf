/*
 * A thin wrapper that exposes the inner TextBox's text as a property.
 */
using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Shows a description as text.
    /// </summary>
    public partial class RichTextEditorControl : UserControl
    {
        public RichTextEditorControl()
        {
            InitializeComponent();
        }

        public string Text
        {
            get { return TextBox.Text; }
            set { TextBox.Text = value; }
        }
    }
}
