using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// A link to the owner of the item or group in its DataContext.
    /// </summary>
    public partial class HyperlinkButton : Button
    {
        public HyperlinkButton()
        {
            InitializeComponent();
        }
    }
}
