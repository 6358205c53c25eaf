using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Shows the group in its DataContext.
    /// </summary>
    public partial class GroupDetails : UserControl
    {
        public GroupDetails()
        {
            InitializeComponent();
        }
    }
}
