using System;
using System.Collections.Generic;
using System.Windows;
using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// State shared by the window, its pages and dialogs for the life of the add-in.
    /// </summary>
    internal static class MapCenterEnvironment
    {
        public static OnlineSearch OnlineSearch { get; set; }
        public static AddOrOpenItemEventHandler AddOrOpenItemCallback { get; set; }

        /// <summary>
        /// The search clause that keeps results to the item types the window can add.
        /// </summary>
        public static string DataFilter { get; set; }

        /// <summary>
        /// Lower-case item types that Utilities.IsValidItem accepts.
        /// </summary>
        public static List<string> ValidTypes { get; set; }

        public static bool OnlySearchOrg { get; set; }
        public static bool OnlyGroupSearchOrg { get; set; }
        public static bool ShowMapsAndData { get; set; }

        // The layout values are WPF types; they live in Layout so that the web calls can use this
        // class where WPF can't be loaded.
        public static FlowDirection FlowDirection
        {
            get { return Layout.FlowDirection; }
            set { Layout.FlowDirection = value; }
        }

        public static GridLength DetailsWindowWidth
        {
            get { return Layout.DetailsWindowWidth; }
            set { Layout.DetailsWindowWidth = value; }
        }

        public static GridLength GroupDetailsWindowHeight
        {
            get { return Layout.GroupDetailsWindowHeight; }
            set { Layout.GroupDetailsWindowHeight = value; }
        }

        public static GridLength FeaturedOrganizationWindowHeight
        {
            get { return Layout.FeaturedOrganizationWindowHeight; }
            set { Layout.FeaturedOrganizationWindowHeight = value; }
        }

        /// <summary>
        /// The loading indicator in the search box's template.
        /// </summary>
        public static Border SearchLoadingItem
        {
            get { return Layout.SearchLoadingItem; }
            set { Layout.SearchLoadingItem = value; }
        }

        private static class Layout
        {
            internal static FlowDirection FlowDirection = FlowDirection.LeftToRight;
            internal static GridLength DetailsWindowWidth;
            internal static GridLength GroupDetailsWindowHeight;
            internal static GridLength FeaturedOrganizationWindowHeight;
            internal static Border SearchLoadingItem;
        }
    }

    /// <summary>
    /// Kept across windows, so the client certificate chosen once is used by every later window.
    /// </summary>
    internal class MapCenterSharedEnvironment
    {
        private static readonly MapCenterSharedEnvironment _instance = new MapCenterSharedEnvironment();

        public static MapCenterSharedEnvironment Instance
        {
            get { return _instance; }
        }

        public System.Security.Cryptography.X509Certificates.X509Certificate Certificate { get; set; }
    }

    /// <summary>
    /// The item to add to the map or open; the host callback sets result.
    /// </summary>
    public class AddOrOpenItemEventArgs : EventArgs
    {
        public string item;
        public string type;
        public string itemType;
        public string guid;
        public string id;
        public object userToken;
        public bool result;
    }

    /// <summary>
    /// One part of a multipart form post. A Stream value is sent as a file with Filename and Type.
    /// </summary>
    public class HttpContentItem
    {
        public string Name { get; set; }
        public object Value { get; set; }
        public string Type { get; set; }
        public string Filename { get; set; }
    }
}
