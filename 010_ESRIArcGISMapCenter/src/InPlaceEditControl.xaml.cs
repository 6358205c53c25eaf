using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// The title of the item in its DataContext.
    /// </summary>
    public partial class InPlaceEditControl : UserControl
    {
        public InPlaceEditControl()
        {
            InitializeComponent();
        }
    }
}
