/*
 * Shows NITF ISD metadata in a tree view bound to a view model set through ViewModelDataSrc, and
 * raises property-change notifications for bindings. When the tree selection changes, the previous
 * ISDViewModelNITF node is deselected, the new one is selected, its XML string is captured, and
 * two pane visibilities are swapped depending on whether the item is a NITFDataFieldViewModel. A
 * right-click on a node's StackPanel hands that node to the view model. Cleanup nulls the held
 * references and sets a flag; after that, the ViewModelDataSrc setter and OnPropertyChanged do
 * nothing, while NotifyPropertyChanged does not check the flag.
 */
using System;
using System.ComponentModel;
using System.Reflection;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Input;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Runtime.InteropServices;
using ESRI.SensorModel.CSM.ViewModel;
using System.Runtime.CompilerServices;

namespace ESRI.SensorModel.CSM.View.UserControls
{
    /// <summary>
    /// Interaction logic for ISDViewNITFUsrCntrl.xaml
    /// </summary>
    [Guid("E113EDE0-8294-49BB-8A78-5A33D49FE310")]
    [ComVisible(true)]
    [ProgId("ESRI.SensorModel.CSM.View.UserControls.ISDViewNITFUsrCntrl")]
    [ClassInterface(ClassInterfaceType.None)]
    public partial class ISDViewNITFUsrCntrl : UserControl, INotifyPropertyChanged
    {
        /// <summary>
        /// Raised by both OnPropertyChanged and NotifyPropertyChanged.
        /// </summary>
        public event PropertyChangedEventHandler PropertyChanged;

        #region Variable Declarations
        /// <summary>
        /// Must equal the property's real name, because OnPropertyChanged looks the name up by
        /// reflection and drops names that do not resolve.
        /// </summary>
        private static readonly string PROP_SELECTED_ISD_XML_FORMATTED_METADATA = "SelectedISDXmlFormattedMetadata";

        /// <summary>
        /// A new Guid for each instance, exposed as a string by UniqueIdentifier.
        /// </summary>
        private Guid m_nitfISDViewUniqueID = Guid.NewGuid();

        /// <summary>
        /// Set to true by the ViewModelDataSrc setter when the value is non-null, and set to false
        /// by Cleanup.
        /// </summary>
        private bool m_isValid;

        /// <summary>
        /// Once true, the view model setter, OnPropertyChanged and a second Cleanup call all do
        /// nothing.
        /// </summary>
        private bool m_ISDViewNITFUsrCntrlCleaned = false;

        private IDataSrcISDViewModel m_vmDataSrc;

        /// <summary>
        /// The currently selected ISDViewModelNITF node, kept so it can be deselected when the
        /// selection moves.
        /// </summary>
        private object m_selectedNITFTreeViewItem = null;

        /// <summary>
        /// While this is null, TreeViewSelectedItemChanged brings nothing into view.
        /// </summary>
        private ScrollViewer m_isdNITFScrollViewer;

        /// <summary>
        /// Null whenever the selected tree item is not an ISDViewModelNITF.
        /// </summary>
        private string m_selectedISDSerializedXMLString = null;

        private TreeView _isdNITFMetadataTreeView;
        #endregion // Variable Declarations

        #region Property Definitions
        // The properties on the UserControl
        public bool IsValid
        {
            get { return m_isValid; }
            // The empty private setter discards assignments, so the value changes only through the
            // backing field; the same holds for the next three properties.
            private set { }
        }

        public ScrollViewer NITFScrollViewer
        {
            get { return m_isdNITFScrollViewer; }
            private set { }
        }

        public TreeView NITFTreeView
        {
            get { return _isdNITFMetadataTreeView; }
            private set { }
        }

        public string SelectedISDXmlFormattedMetadata
        {
            get { return m_selectedISDSerializedXMLString; }
            // The assigned value is discarded and the getter reads the backing field, so the field
            // must be set before this setter is called to raise the notification.
            private set { OnPropertyChanged(PROP_SELECTED_ISD_XML_FORMATTED_METADATA); }
        }

        public string UniqueIdentifier
        {
            get { return m_nitfISDViewUniqueID.ToString(); }
            private set { }
        }

        public IDataSrcISDViewModel ViewModelDataSrc
        {
            get
            {
                return m_vmDataSrc;
            }
            set
            {
                // After Cleanup, assignments are ignored and the view model stays null.
                if (m_ISDViewNITFUsrCntrlCleaned == false)
                {
                    // Stores the value, records whether it is non-null in m_isValid, and sets the
                    // DataContext only for a non-null value with a live tree; assigning null
                    // leaves the old DataContext in place.
                    if ((m_isValid = ((m_vmDataSrc = value) != null)) && _isdNITFMetadataTreeView != null)
                    {
                        this._isdNITFMetadataTreeView.DataContext = this.m_vmDataSrc;
                    }
                }
            }
        }
        #endregion // Property Definitions

        #region Constructors

        public ISDViewNITFUsrCntrl()
        {
            InitializeComponent();
            // Keeps a reference to the XAML-generated tree field; Cleanup nulls both references.
            this._isdNITFMetadataTreeView = this.varIsdNITFMetadataTreeView;
        }
        #endregion // Constructors

        #region Public helper methods
        public void Cleanup()
        {
            #region Implementation
            if (m_ISDViewNITFUsrCntrlCleaned == false)
            {
                _isdNITFMetadataTreeView = null;
                m_isdNITFScrollViewer = null;
                m_isValid = false;
                m_vmDataSrc = null;
                varIsdNITFMetadataTreeView = null;
                m_ISDViewNITFUsrCntrlCleaned = true;
            }
            #endregion // Implementation
        }
        #endregion // Public helper methods

        #region Private Methods
        private void LoadedISDNodeMouseRightButtonDown(Object aSender, MouseButtonEventArgs aEvent)
        {
            #region Implementation
            var viewModel = ViewModelDataSrc;
            ISDViewModelNITF nitfISDVM = null;
            var stackPanel = aSender as StackPanel;

            // NOTE: I intentionally break the if-then-else into two blocks
            // to allow same code to work for subclasses where data context
            // for the components is *not* necessarily the NITF ISDViewModelNITF
            // like as used in this userctrl; e.g., in the CSM ISDViewModelCSM
            // example there is no need to break things up into two nested
            // if-then-else blocks.
            if (viewModel != null)
            {
                // Cleared first, so a right-click on anything but an ISDViewModelNITF node leaves
                // the view model with no node.
                viewModel.NITFISDNodeMouseRightButtonDown = null;
            }

            if (stackPanel != null)
            {
                if ((nitfISDVM = stackPanel.DataContext as ISDViewModelNITF) != null)
                {
                    if (viewModel != null)
                    {
                        // Refreshes the node's allowed operations before the node is handed to the
                        // view model.
                        nitfISDVM.FireAllowedOperationsPropertyChangedEvent();
                        viewModel.NITFISDNodeMouseRightButtonDown = nitfISDVM;
                    }
                }
            }
            #endregion // Implementation
        }

        private void NITFMetadataTreeViewSelectedItemChanged(object sender, RoutedPropertyChangedEventArgs<object> e)
        {
            #region Implementation

            SetSelectedNITFISDNodeInformation(e != null ? e.NewValue : null);

            this.SelectedItem = e.NewValue;
            if (e.NewValue != null)
            {
                System.Console.WriteLine(e.NewValue.GetType());
            }
            // A NITFDataFieldViewModel shows the detail pane and hides the security pane; any
            // other item, including null, does the reverse.
            if(SelectedItem is NITFDataFieldViewModel)
            {                
                ShowSecurityPane = Visibility.Collapsed;
                ShowDetailPane = Visibility.Visible;                    
            }
            else
            {
                ShowSecurityPane = Visibility.Visible;
                ShowDetailPane = Visibility.Collapsed;                
            }
            #endregion // Implementation
        }

        public void OnPropertyChanged(string aPropName)
        {
            #region Implementation
            PropertyChangedEventHandler handler = PropertyChanged;

            // Raises the event only if the control has not been cleaned up, the name is non-empty,
            // GetProperty finds a public property of that name on the runtime type, and a handler
            // is attached.
            if ((m_ISDViewNITFUsrCntrlCleaned == false) && 
                (aPropName != null) && 
                (aPropName.Length > 0) && 
                (this.GetType().GetProperty(aPropName) != null) && 
                (handler != null))
            {
                handler(this, new PropertyChangedEventArgs(aPropName));
            }
            #endregion // Implementation
        }

        private void SetSelectedNITFISDNodeInformation(object aSelectedItem)
        {
            #region Implementation
            // Only an ISDViewModelNITF or null is ever stored here, so the as-cast yields the node
            // that needs deselecting.
            if (m_selectedNITFTreeViewItem != null)
            {
                (m_selectedNITFTreeViewItem as ISDViewModelNITF).IsSelected = false;
                m_selectedNITFTreeViewItem = null;
            }

            m_selectedISDSerializedXMLString = null;

            // The approach here is to treat the current selected node as
            // requested in a UI tree item as null unless the selected item
            // is a ISDViewModelNITF; this should avoid possible residual 
            // hold-over degenerate cases where the previously selected 
            // item must be cleared out due to it no longer being appropriate.
            //
            var nitfISDVM = aSelectedItem != null ? aSelectedItem as ISDViewModelNITF : null;
            if (nitfISDVM != null)
            {
                nitfISDVM.IsSelected = true;
                m_selectedISDSerializedXMLString = nitfISDVM.XmlFormattedISDMetadataString;
            }

            m_selectedNITFTreeViewItem = nitfISDVM;
            // The setter ignores this value and only raises the notification for the field
            // assigned above.
            this.SelectedISDXmlFormattedMetadata = m_selectedISDSerializedXMLString;
            #endregion // Implementation
        }

        private void TreeViewSelectedItemChanged(object aSender, RoutedEventArgs aEventArg)
        {
            #region Implementation
            // OriginalSource is the TreeViewItem that raised the routed event; any other source
            // skips the scrolling.
            var treeViewItem = aEventArg != null ? aEventArg.OriginalSource as TreeViewItem : null;

            if (treeViewItem != null && m_isdNITFScrollViewer != null && _isdNITFMetadataTreeView != null)
            {
                FrameworkElement frameworkElement = null;

                // Calls BringIntoView on each direct visual child of the item that is a
                // FrameworkElement.
                for (int i = 0, Count = VisualTreeHelper.GetChildrenCount(treeViewItem); i < Count; i++)
                {
                    if ((frameworkElement = VisualTreeHelper.GetChild(treeViewItem, i) as FrameworkElement) != null)
                    {
                        frameworkElement.BringIntoView();
                    }
                }
            }

            if (aEventArg != null)
            {
                // Marking the event handled stops it from routing further, even when nothing was
                // scrolled.
                aEventArg.Handled = true;
            }
            #endregion // Implementation
        }
        #endregion // Private Methods

        /// <summary>
        /// Index 0 backs ShowDetailPane and index 1 backs ShowSecurityPane; both start collapsed.
        /// </summary>
        Visibility[] m_visibility = new Visibility[] { Visibility.Collapsed, Visibility.Collapsed };

        public Visibility ShowSecurityPane
        {
            get { return m_visibility[1]; }
            private set 
            { 
                m_visibility[1] = value;
                OnPropertyChanged("ShowSecurityPane");
            }
        }

        public Visibility ShowDetailPane
        {
            get { return m_visibility[0]; }
            private set 
            { 
                m_visibility[0] = value;
                OnPropertyChanged("ShowDetailPane");
            }
        }

        object m_selectedItem = null;
        public object SelectedItem
        {
            get { return m_selectedItem; }
            set 
            { 
                m_selectedItem = value;
                // Goes through NotifyPropertyChanged, which skips the cleanup and reflection
                // checks that OnPropertyChanged applies.
                NotifyPropertyChanged("SelectedItem");
            }
        }

        /// <summary>
        /// CallerMemberName supplies the calling member's name when no argument is passed.
        /// </summary>
        private void NotifyPropertyChanged([CallerMemberName] string propertyName = "")
        {
            if (PropertyChanged != null)
            {
                PropertyChanged(this, new PropertyChangedEventArgs(propertyName));
            }
        }
    }
}
