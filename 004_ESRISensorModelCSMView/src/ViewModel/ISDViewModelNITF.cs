using System.Collections.ObjectModel;
using System.ComponentModel;

namespace ESRI.SensorModel.CSM.ViewModel
{
    /// <summary>
    /// The data context of ISDViewNITFUsrCntrl's tree: its root nodes, and the node that was last
    /// right-clicked.
    /// </summary>
    public interface IDataSrcISDViewModel
    {
        ObservableCollection<ISDViewModelNITF> Nodes { get; }

        ISDViewModelNITF NITFISDNodeMouseRightButtonDown { get; set; }
    }

    /// <summary>
    /// One node of the NITF metadata tree, with its children and its metadata as formatted XML.
    /// </summary>
    public class ISDViewModelNITF : INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        private bool m_isSelected;

        public ISDViewModelNITF(string aName, string aXmlFormattedISDMetadataString)
        {
            Name = aName;
            XmlFormattedISDMetadataString = aXmlFormattedISDMetadataString;
            Children = new ObservableCollection<ISDViewModelNITF>();
        }

        public string Name { get; private set; }

        public ObservableCollection<ISDViewModelNITF> Children { get; private set; }

        public string XmlFormattedISDMetadataString { get; private set; }

        public bool IsSelected
        {
            get { return m_isSelected; }
            set
            {
                m_isSelected = value;
                OnPropertyChanged("IsSelected");
            }
        }

        /// <summary>
        /// Tells listeners that the operations allowed on this node are to be read again.
        /// </summary>
        public void FireAllowedOperationsPropertyChangedEvent()
        {
            OnPropertyChanged("AllowedOperations");
        }

        protected void OnPropertyChanged(string aPropName)
        {
            PropertyChangedEventHandler handler = PropertyChanged;
            if (handler != null)
                handler(this, new PropertyChangedEventArgs(aPropName));
        }
    }

    /// <summary>
    /// A leaf node that holds one data field; selecting it shows the detail pane.
    /// </summary>
    public class NITFDataFieldViewModel : ISDViewModelNITF
    {
        public NITFDataFieldViewModel(string aName, string aXmlFormattedISDMetadataString)
            : base(aName, aXmlFormattedISDMetadataString)
        {
        }
    }
}
