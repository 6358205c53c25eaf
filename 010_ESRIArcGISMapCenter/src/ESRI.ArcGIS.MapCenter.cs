using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using System.Diagnostics;
using System.ComponentModel;
using System.Windows.Controls;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Runtime.InteropServices;
using System.Windows.Threading;
using System.Windows.Input;
using System.IO;
using System.Drawing;
using System.Drawing.Imaging;
using System.Web.Script.Serialization;
using CUIT = ESRI.ArcGIS.CartoUI;
using Carto = ESRI.ArcGIS.Carto;
using Display = ESRI.ArcGIS.Display;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Add-in to the ArcGIS Desktop 10 suite of products (ArcMap, ArcGlobe) to provide easy access to a service
    /// online to allow users to find content and publish content and share it online
    /// </summary>
    internal class ThisAddIn
    {
        #region key add in information
        /// <summary>
        /// name of the add-in
        /// </summary>
        internal static string Name { get { return "MapCenter"; } }
        /// <summary>
        /// Unique identifier for the add-in
        /// </summary>
        internal static string AddInID { get { return "{75701328-F0CC-4e65-B204-99944EDF5B93}"; } }
        /// <summary>
        /// company the add-in was created for
        /// </summary>
        internal static string Company { get { return "Northwind Mapping"; } }
        /// <summary>
        /// version of the add-in
        /// </summary>
        internal static string Version { get { return "1.3"; } }
        /// <summary>
        /// user level description of the add-in
        /// </summary>
        internal static string Description { get { return "Creates a view into ArcGIS Online"; } }
        /// <summary>
        /// creator of the add-in
        /// </summary>
        internal static string Author { get { return "Northwind Mapping"; } }
        /// <summary>
        /// date of the creation
        /// </summary>
        internal static string Date { get { return "12/16/2009"; } }
        #endregion
    }
}

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Provide simpler access to ArcMap's major objects.
    /// </summary>
    internal static class ArcMap
    {
        #region main objects to provide simpler access to the major modules of ArcMap

        private static ESRI.ArcGIS.Framework.IApplication s_app = null;
        private static ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event s_docEvent = null;
        #endregion

        #region convenience methods for the main objects
        /// <summary>
        /// main application object for ArcMap
        /// </summary>
        public static ESRI.ArcGIS.Framework.IApplication Application
        {
            get
            {
                if (s_app == null)
                    s_app = Internal.AddInStartupObject.GetHook<ESRI.ArcGIS.ArcMapUI.IMxApplication>() as ESRI.ArcGIS.Framework.IApplication;
                return s_app;
            }
        }

        /// <summary>
        /// main document object for ArcMap
        /// </summary>
        public static ESRI.ArcGIS.ArcMapUI.IMxDocument Document
        {
            get { return Application != null ? Application.Document as ESRI.ArcGIS.ArcMapUI.IMxDocument : null; }
        }

       /// <summary>
       /// application object as an interface listed by ArcMapUI type library
       /// </summary>
        public static ESRI.ArcGIS.ArcMapUI.IMxApplication ThisApplication
        {
            get
            { return Application as ESRI.ArcGIS.ArcMapUI.IMxApplication; }
        }

        /// <summary>
        /// main window manager class to manage the dockable windows in ArcMap
        /// </summary>
        public static ESRI.ArcGIS.Framework.IDockableWindowManager DockableWindowManager
        {
            get { return Application as ESRI.ArcGIS.Framework.IDockableWindowManager; }
        }
        #endregion

        /// <summary>
        /// main events for ArcMap regarding document and application level changes
        /// </summary>
        public static ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event Events
        {
            get
            {
                s_docEvent = Document as ESRI.ArcGIS.ArcMapUI.IDocumentEvents_Event;
                return s_docEvent;
            }
        }
    }
}

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// utility methods to help the add-in process the local and the online
    /// data for dialogs and functions 
    /// </summary>
    partial class DesktopUtils
    {
        /// <summary>
        /// Converts the PortalItem to Arcgis layers object if the item type is url,
        /// and then downloads its data and adds to TOC in ArcGIS Desktop APps
        /// if the item type is not url, then its raw data is downloaded to temp folder and 
        /// opened in correspondent ArcGIS desktop app
        /// </summary>
        public static bool AddArcGISOnlineItemToDesktopApp(string item, string type, string itemType, string guid, string id, Object userToken)
        {

            Utilities.ShowWaitCursor();
            //if the type is Url and not KML, or if the type is text and wms, then convert to layers
            if ((itemType.ToLower().Equals("url") && !type.ToLower().Equals("kml")) ||
                ((itemType.ToLower().Equals("text") && type.ToLower().Equals("wms"))))
            {
                MapCenterEnvironment.OnlineSearch.GetItemData(id, (s, e) =>
                {
                    MapCenterEnvironment.OnlineSearch.GetItemDetails(id, (s1, e1) =>
                    {
                        FoundItemDescription(e.Result, e1.Result);
                    });                    
                }, null);
            }
            else
            {
                //This url returns the package info associated with the item
                string itemInfoUrl = "/sharing/content/items/" + id + "/item.pkinfo";
                string temporarilyDownloadPath = Path.GetTempPath() + Path.GetRandomFileName();
                string runningAppName = Process.GetCurrentProcess().ProcessName.ToUpper();
                if (runningAppName == "ARCMAP")
                {
                    temporarilyDownloadPath = Path.ChangeExtension(temporarilyDownloadPath, "pkinfoam");
                }
                else if (runningAppName == "ARCGLOBE")
                {
                    temporarilyDownloadPath = Path.ChangeExtension(temporarilyDownloadPath, "pkinfoag");
                }
                else if (runningAppName == "ARCSCENE")
                {
                    temporarilyDownloadPath = Path.ChangeExtension(temporarilyDownloadPath, "pkinfoas");
                }
                else
                {
                    temporarilyDownloadPath = Path.ChangeExtension(temporarilyDownloadPath, "pkinfo");
                }

                MapCenterEnvironment.OnlineSearch.DownloadFile(itemInfoUrl, temporarilyDownloadPath, DownloadFileCompleted);           
            }
            return true;
        }

        /// <summary>
        /// item data download complete event
        /// </summary>
        private static void DownloadFileCompleted(object sender, AsyncCompletedEventArgs e)
        {
            if (e.Error != null)
                return;
            Process.Start(e.UserState as string);
        }

        /// <summary>
        /// item description download complete event
        /// </summary>
        private static void FoundItemDescription(string itemData, string itemDescription)
        {
            Carto.ILayer layer = null;
            try
            {
                //create the property set for the converter
                ESRI.ArcGIS.esriSystem.IPropertySet options = new ESRI.ArcGIS.esriSystem.PropertySetClass();
                options.SetProperty("WebMapType", "Desktop");
                //Parse the portalItem into a CartoPortalItem
                ESRI.ArcGIS.esriSystem.IJSONObject CartoPortalItem = new ESRI.ArcGIS.esriSystem.JSONObjectClass();
                CartoPortalItem.ParseString(itemDescription);
                ESRI.ArcGIS.esriSystem.IJSONObject cartoPortalItemData = new ESRI.ArcGIS.esriSystem.JSONObjectClass();
                cartoPortalItemData.ParseString(itemData);
                IJSONConverterCarto toDesktop = new JSONConverterCartoClass() as IJSONConverterCarto;

                //convert to layer 
                layer = toDesktop.ConvertPItemToLayer(CartoPortalItem, cartoPortalItemData, options);
            }
            catch (Exception)
            {
                return;
            }

            //add to toc
            var document = Internal.AddInStartupObject.GetHook<ESRI.ArcGIS.Framework.IApplication>().Document;
            if (document is ESRI.ArcGIS.ArcMapUI.IBasicDocument2)
            {
                var doc = document as ESRI.ArcGIS.ArcMapUI.IBasicDocument2;
                Carto.IActiveView av = doc.ActiveView;
                if (av != null)
                {
                    Carto.IMap focusmap = av.FocusMap;
                    ESRI.ArcGIS.ArcMapUI.IAddLayersOperation addlayersOp = new ESRI.ArcGIS.ArcMapUI.AddLayersOperationClass();
                    addlayersOp.AddLayer(layer);
                    addlayersOp.SetDestinationInfo(-1, focusmap, null);
                    addlayersOp.ArrangeLayers = true;
                    doc.OperationStack.Do(addlayersOp as ESRI.ArcGIS.SystemUI.IOperation);
                    ((CUIT.IDatumChecker)new CUIT.DatumCheckerClass()).AddLayerCheck(focusmap, layer, 0);
                }
            }
        }

        #region internal JSONConveter interop
        /// <summary>
        ///  JSON Converter interface used to convert Carto Document JSON
        /// to back to new out-of-proc Carto objects
        /// </summary>
        [ComImport,
        EditorBrowsableAttribute(EditorBrowsableState.Never),
        Guid("E6DE4887-524D-4643-A39C-8D09ADC0268A"),
        InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
        internal interface IJSONConverterCarto
        {
            /// <summary>
            /// Converts a Color to a JSON Array of RGBA values (0-255)
            /// </summary>
            /// <param name="pColor">The strongly-typed Desktop color object</param>
            /// <returns>A JSON Representation of the color</returns>
            ESRI.ArcGIS.esriSystem.IJSONArray QueryJSONColor(Display.IColor pColor);

            /// <summary>
            /// Converts a Desktop Symbol to a JSON Symbol representation
            /// </summary>
            /// <param name="pSymbol">The strongly-typed Desktop symbol</param>
            /// <returns>A JSON Representation of the symbol</returns>
            ESRI.ArcGIS.esriSystem.IJSONObject QueryJSONSymbol(Display.ISymbol pSymbol);

            /// <summary>
            /// Converts a JSON Representation of a color (as specced in ArcGISJS)
            /// to an ESRI.ArcGIS.Display.IColor
            /// </summary>
            /// <param name="pJSONColor">The JSON representation of a color (see above)</param>
            /// <returns>An ESRI.ArcGIS.Display.IColor</returns>
            Display.IColor ToColor(ESRI.ArcGIS.esriSystem.IJSONArray pJSONColor);

            /// <summary>
            /// Converts a JSON Representation of a symbol to an ESRI.ArcGIS.Display.ISymbol
            /// </summary>
            /// <param name="pJSONSymbol">The JSON representation of a symbol (see above)</param>
            /// <returns>An ESRI.ArcGIS.Display.ISymbol</returns>
            Display.ISymbol ToSymbol(ESRI.ArcGIS.esriSystem.IJSONObject pJSONSymbol);

            /// <summary>
            /// Converts a JSON Representation of a renderer to an ESRI.ArcGIS.Carto.IFeatureRenderer
            /// </summary>
            /// <param name="pJSONFeatureRenderer">The JSON representation of a renderer (in the WebMap schema)</param>
            /// <returns>An ESRI.ArcGIS.Carto.IFeatureRenderer</returns>
            Carto.IFeatureRenderer ToFeatureRenderer(ESRI.ArcGIS.esriSystem.IJSONObject pJSONFeatureRenderer);

            /// <summary>
            /// Converts an operational layer in a JSON WebMap to an ESRI.ArcGIS.Carto.ILayer
            /// </summary>
            /// <param name="JSONLayer">The webmap representation of an operational layer</param>
            /// <returns>An ESRI.ArcGIS.Carto.ILayer</returns>
            Carto.ILayer ToLayer(ESRI.ArcGIS.esriSystem.IJSONObject JSONLayer, ESRI.ArcGIS.esriSystem.IPropertySet options);

            /// <summary>
            /// Converts a JSON representation of a color ramp to an ESRI.ArcGIS.Display.IColorRamp
            /// </summary>
            /// <param name="JSONColorRamp">A JSON representation of a color ramp</param>
            /// <param name="colorCount">The number of colors to return in the color ramp</param>
            /// <returns>An ESRI.ArcGIS.Display.IColorRamp</returns>
            Display.IColorRamp ToColorRamp(ESRI.ArcGIS.esriSystem.IJSONObject JSONColorRamp, long colorCount);

            /// <summary>
            /// Converts a WebMap JSON object to an IMapDocument representation, similar
            /// to loading the WebMap JSON into the JavaScript APIs Map object
            /// </summary>
            /// <param name="JSONWebMap">The WebMap JSON representation</param>
            /// <returns>An ESRI.ArcGIS.Carto.IMapDocument</returns>
            Carto.IMapDocument ConvertWebMapToMapDocument(ESRI.ArcGIS.esriSystem.IJSONObject JSONWebMap, ESRI.ArcGIS.esriSystem.IPropertySet options);

            /// <summary>
            /// Converts a WebMap JSON object to an IMap
            /// </summary>
            /// <param name="JSONWebMap">The WebMap JSON representation</param>
            /// <returns>An ESRI.ArcGIS.Carto.IMap</returns>
            Carto.IMap ConvertWebMapToMap(ESRI.ArcGIS.esriSystem.IJSONObject JSONWebMap, ESRI.ArcGIS.esriSystem.IPropertySet options);

            /// <summary>
            /// Converts a Portal Item JSON Representation to an ESRI.ArcGIS.Carto.ILayer
            /// </summary>
            /// <param name="JSONItem">The Portal Item JSON representation</param>
            /// <param name="JSONItemData">The Portal Item Data JSON representation</param>
            /// <returns>An ESRI.ArcGIS.Carto.ILayer</returns>
            Carto.ILayer ConvertPItemToLayer(ESRI.ArcGIS.esriSystem.IJSONObject JSONItem, ESRI.ArcGIS.esriSystem.IJSONObject JSONItemData, ESRI.ArcGIS.esriSystem.IPropertySet options);
       }
        #endregion
    }
}

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Interaction logic for CommentDialog.xaml
    /// </summary>
    public partial class CommentDialog : Window
    {
        public CommentDialog()
        {
            InitializeComponent();
            //set its appearance
            FlowDirection = MapCenterEnvironment.FlowDirection;
            ResizeMode = ResizeMode.CanResizeWithGrip;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;
            Loaded += new RoutedEventHandler(CommentDialog_Loaded);
        }

        /// <summary>
        /// dialog load event
        /// </summary>
        private void CommentDialog_Loaded(object sender, RoutedEventArgs e)
        {
            //removes the minimize and maximalize button from dialog
            Utilities.HideMinimizeAndMaximizeButtons(this);
            //set focus to description
            FocusManager.SetFocusedElement(this, CommentTextBox);
            //set the icon for the dialog
            Bitmap icon = Properties.Resources.ElementCallout16;
            MemoryStream iconMemoryStream = new MemoryStream();
            icon.Save(iconMemoryStream, ImageFormat.Png);
            iconMemoryStream.Seek(0, SeekOrigin.Begin);
            this.Icon = BitmapFrame.Create(iconMemoryStream);
        }

        /// <summary>
        /// cancel button
        /// </summary>
        private void OnCancelClick(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// done button.  It checks that a comment was entered
        /// and closes the dialog
        /// </summary>
        private void OnOkClick(object sender, RoutedEventArgs e)
        {            
            if (string.IsNullOrEmpty(this.CommentTextBox.Text))
            {
                MessageBox.Show(Properties.Resources.CommentError,
                        this.Title,
                        MessageBoxButton.OK, MessageBoxImage.Error);
                //set focus to textbox
                FocusManager.SetFocusedElement(this, this.CommentTextBox);
                return;
            }  
            DialogResult = true;
            this.Close();
        } //done button           
    }
}

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Interaction logic for GroupMembersDialog.xaml
    /// </summary>
    public partial class GroupMembersDialog : Window
    {
        private class UserData
        {
            public UserData(string _name, bool _showRemove)
            {
                this.Name = _name;
                this.ShowRemove = _showRemove;
            }

            public string Name { get; set; }
            public bool ShowRemove { get; set; }
        }

        private OnlineSearchGroupItem _group;

        public GroupMembersDialog(OnlineSearchGroupItem group)
        {
            InitializeComponent();

            _group = group;

            //set its appearance
            FlowDirection = MapCenterEnvironment.FlowDirection;
            ResizeMode = ResizeMode.CanResizeWithGrip;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;
            Loaded += new RoutedEventHandler(GroupMembersDialog_Loaded);
        }

        /// <summary>
        /// dialog load event
        /// </summary>
        private void GroupMembersDialog_Loaded(object sender, RoutedEventArgs e)
        {
            MapCenterEnvironment.OnlineSearch.FindGroupMembers(_group.Id, DownloadGroupMembersCompleted);
            //removes the minimize and maximalize button from dialog
            Utilities.HideMinimizeAndMaximizeButtons(this);
            //set the icon for the dialog
            Bitmap icon = Properties.Resources.Group32;
            MemoryStream iconMemoryStream = new MemoryStream();
            icon.Save(iconMemoryStream, ImageFormat.Png);
            iconMemoryStream.Seek(0, SeekOrigin.Begin);
            this.Icon = BitmapFrame.Create(iconMemoryStream);
        }

        void DownloadGroupMembersCompleted(object sender, DownloadStringCompletedEventArgs2 e)
        {
            // Deserialize the result
            OnlineGroupMembers result;
            try
            {
                JavaScriptSerializer js = new JavaScriptSerializer();
                result = js.Deserialize<OnlineGroupMembers>(e.Result);
            }
            catch
            {
                return;
            }

            if (result == null)
            {
                return;
            }

            bool userMayRemove = false;
            if (_group.UserMembership != null && String.Compare(_group.UserMembership.MemberType, "owner", true) == 0)
            {
                userMayRemove = true;
            }
            SortableObservableCollection<UserData> users = new SortableObservableCollection<UserData>();
            foreach (string user in result.Users)
            {
                users.Add(new UserData(user, userMayRemove));
            }
            users.Add(new UserData(result.Owner + Properties.Resources.Owner, false));
            users.Sort<string>((UserData user) =>
            {
                return SortName(user);
            },
            ListSortDirection.Ascending);

            // Add users to list
            MemberListBox.ItemsSource = users;
        }

        string SortName(object item)
        {
            return ((UserData)item).Name;
        }

        /// <summary>
        /// cancel button
        /// </summary>
        private void OnCancelClick(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        private void Remove_Button_Click(object sender, RoutedEventArgs e)
        {
            var listItem = Utilities.GetParentOfType<ListBoxItem>((Button)sender);

            var user = (UserData)listItem.DataContext;

            if (user == null)
                return;

            MapCenterEnvironment.OnlineSearch.RemoveGroupMember(_group.Id, user.Name, (sender1, args) =>
            {
                if (args.Error != null || !args.result.Success)
                {
                    return;
                }

                ((SortableObservableCollection<UserData>)MemberListBox.ItemsSource).Remove(user);
            });
        }
    }
}

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Interaction logic for ImageDialog.xaml
    /// </summary>
    public partial class ImageDialog : Window
    {
        private Bitmap _bmp;

        public ImageDialog(Bitmap bmp)
        {
            InitializeComponent();

            _bmp = bmp;

            //set its appearance
            FlowDirection = MapCenterEnvironment.FlowDirection;
            ResizeMode = ResizeMode.NoResize;
            WindowStartupLocation = WindowStartupLocation.CenterOwner;
            Loaded += new RoutedEventHandler(ImageDialog_Loaded);
        }

        /// <summary>
        /// dialog load event
        /// </summary>
        private void ImageDialog_Loaded(object sender, RoutedEventArgs e)
        {
            //set the icon for the dialog
            MemoryStream iconMemoryStream = new MemoryStream();
            _bmp.Save(iconMemoryStream, ImageFormat.Png);
            iconMemoryStream.Seek(0, SeekOrigin.Begin);
            this.Icon = BitmapFrame.Create(iconMemoryStream);
        }

        /// <summary>
        /// cancel button
        /// </summary>
        private void OnCancelClick(object sender, RoutedEventArgs e)
        {
            this.Close();
        }

        /// <summary>
        /// done button.  It accepts the entries
        /// and closes the dialog
        /// </summary>
        private void OnOkClick(object sender, RoutedEventArgs e)
        {
            DialogResult = true;
            this.Close();
        } //done button           
    }
}
