/*
 * Collects a title, summary, optional contact, tags, a view-only flag and a thumbnail image, then
 * asks the online service to create a group. Browse_Button_Click loads the chosen image into an
 * in-memory copy and a preview. OnOkClick checks the required fields in order, shows a wait cursor
 * and calls NewGroup. The NewGroup callback stores the created group with its thumbnail in
 * GroupItem and closes the dialog with DialogResult true, so callers read GroupItem after a true
 * result.
 */
using System;
using System.Drawing.Imaging;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Media;
using System.IO;
using System.Drawing;
using System.Windows.Input;
using Microsoft.Win32;

namespace ESRI.ArcGIS.MapCenter
{
    public partial class NewGroupDialog : System.Windows.Window
    {
        public NewGroupDialog()
        {
            InitializeComponent();
            this.FlowDirection = MapCenterEnvironment.FlowDirection;
            ResizeMode = System.Windows.ResizeMode.NoResize;
            WindowStartupLocation = System.Windows.WindowStartupLocation.CenterOwner;

            this.Loaded += NewGroupDialog_Loaded;
        }

        /// <summary>
        /// Set by this dialog only in the successful NewGroup callback.
        /// </summary>
        public OnlineSearchGroupItem GroupItem { get; set; }
        /// <summary>
        /// Name of the chosen image without its folder. It is assigned last in Browse_Button_Click,
        /// after the preview is built, and OnOkClick uses it as the sign that an image was chosen.
        /// </summary>
        private string FileName { get; set; }
        /// <summary>
        /// In-memory copy of the chosen image, kept because the file stream is disposed when the
        /// browse handler's using block ends.
        /// </summary>
        private System.IO.Stream ImageStream { get; set; }

        private void NewGroupDialog_Loaded(object sender, RoutedEventArgs e)
        {
            Bitmap img = Properties.Resources.Group32;
            Utilities.HideMinimizeAndMaximizeButtons(this);
            MemoryStream s = new MemoryStream();
            img.Save(s, ImageFormat.Png);
            s.Seek(0, SeekOrigin.Begin);
            Icon = System.Windows.Media.Imaging.BitmapFrame.Create(s);
        }

        private void OnCancelClick(object sender, RoutedEventArgs e)
        {
            Close();
        }

        private void OnOkClick(object sender, RoutedEventArgs e)
        {
            // Checks run in order and stop at the first empty field, moving focus there; Contact
            // is not required.
            if (string.IsNullOrEmpty(GroupTitle.Text))
            {
                MessageBox.Show(Properties.Resources.NewGroupTitle, Properties.Resources.NewGroup, MessageBoxButton.OK, MessageBoxImage.Error);
                FocusManager.SetFocusedElement(this, GroupTitle);
                return;
            }

            if (string.IsNullOrEmpty(Summary.Text))
            {
                MessageBox.Show(Properties.Resources.NewGroupSummary, Properties.Resources.NewGroup, MessageBoxButton.OK, MessageBoxImage.Error);
                FocusManager.SetFocusedElement(this, Summary);
                return;
            }

            if (string.IsNullOrEmpty(Tags.Text))
            {
                MessageBox.Show(Properties.Resources.NewGroupTags, Properties.Resources.NewGroup, MessageBoxButton.OK, MessageBoxImage.Error);
                FocusManager.SetFocusedElement(this, Tags);
                return;
            }

            if (string.IsNullOrEmpty(FileName))
            {
                MessageBox.Show(Properties.Resources.NewGroupFileName, Properties.Resources.NewGroup, MessageBoxButton.OK, MessageBoxImage.Error);
                FocusManager.SetFocusedElement(this, BrowseButton);
                return;
            }


            // IsChecked is a nullable bool, so an indeterminate (null) state counts as not
            // view-only.
            bool viewOnly = (ViewOnlyCheckbox.IsChecked == true) ? true : false;

            // The callback restores the old cursor as its first step, whatever the outcome.
            Cursor oldCursor = this.Cursor;
            this.Cursor = Cursors.Wait;
            MapCenterEnvironment.OnlineSearch.NewGroup(GroupTitle.Text, Summary.Text, Contact.Text, Tags.Text,
                FileName, ImageStream, viewOnly, ((object sender1, NewGroupEventArgs args) =>
                {
                    this.Cursor = oldCursor;
                    // A transport error returns silently and leaves the dialog open.
                    if (args.Error != null)
                        return;

                    // Only code 400 is shown to the user; other online errors fall through to the
                    // result check. When details exist, the first one is appended to the message
                    // after a space.
                    if (args.OnlineError != null && args.OnlineError.Code == 400)
                    {
                        string title = Properties.Resources.NewGroup;
                        string msg = args.OnlineError.Message;
                        if (args.OnlineError.Details != null && args.OnlineError.Details.Length > 0)
                            msg = string.Format("{0} {1}", msg, args.OnlineError.Details[0]);
                        MessageBox.Show(msg, title, MessageBoxButton.OK, MessageBoxImage.Error);
                        FocusManager.SetFocusedElement(this, GroupTitle);
                        return;
                    }
                    
                    if (args.result  == null)
                        return;

                    GroupItem = args.result;
                    // Rewound because filling the copy in Browse_Button_Click left its position at
                    // the end.
                    ImageStream.Seek(0, System.IO.SeekOrigin.Begin);
                    GroupItem.TheThumbnail = Utilities.createBitmap(ImageStream);

                    DialogResult = true;
                    Close();
                }));
        }

        private void Browse_Button_Click(object sender, RoutedEventArgs e)
        {
            OpenFileDialog dlg = new OpenFileDialog();

            dlg.InitialDirectory = System.Environment.GetFolderPath(System.Environment.SpecialFolder.MyPictures);
            dlg.Multiselect = false;
            dlg.Title = Properties.Resources.ChooseImage;
            dlg.Filter = Properties.Resources.ImageSupportedTypes;

            if (dlg.ShowDialog() != true)
                return;

            Stream s = null;
            try
            {
                if ((s = dlg.OpenFile()) == null)
                    return;

                // The limit is 1024*1024 = 1,048,576 bytes; a larger file is rejected before any
                // bytes are copied.
                if (s.Length > (1024*1024))
                {
                    MessageBox.Show(Properties.Resources.ImageFileTooLarge, Properties.Resources.NewGroup, MessageBoxButton.OK, MessageBoxImage.Error);
                    FocusManager.SetFocusedElement(this, BrowseButton);
                    return;
                }

                // Copies the file 2048 bytes at a time into a MemoryStream; a Read result of 0
                // marks the end.
                using (s)
                {
                    int readBytes;
                    Stream outputStream = new MemoryStream();
                    byte[] buffer = new byte[2048];
                    readBytes = s.Read(buffer, 0, buffer.Length);
                    while (readBytes > 0)
                    {
                        outputStream.Write(buffer, 0, readBytes);
                        readBytes = s.Read(buffer, 0, buffer.Length);
                    }

                    ImageStream = outputStream;
                    // The file stream, not the copy, is rewound and decoded for the preview while
                    // it is still open inside the using block.
                    s.Seek(0, System.IO.SeekOrigin.Begin);
                    System.Windows.Media.Imaging.BitmapImage bmpImage = Utilities.createBitmap(s);
                    PreviewImage.Stretch = Stretch.Uniform;
                    PreviewImage.Source = bmpImage;
                    FileName = System.IO.Path.GetFileName(dlg.FileName);
                }
            }
            catch (Exception ex)
            {
                // Any failure while opening, reading or decoding the file is shown with the
                // exception message, and the dialog stays open so another image can be chosen.
                MessageBox.Show(ex.Message);
                return;
            }
        }
    }
}
