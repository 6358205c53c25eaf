/*
 * Code-behind for a user control that only loads its XAML-defined content in the constructor.
 */
namespace ESRI.SensorModel.CSM.View.UserControls {
    using System.Windows;
    using System.Windows.Controls;
    using System.Windows.Media.Animation;
    
    public partial class ISDQueryUsrCntrl : UserControl {
		public ISDQueryUsrCntrl() {
			InitializeComponent();
		}
	}
}
