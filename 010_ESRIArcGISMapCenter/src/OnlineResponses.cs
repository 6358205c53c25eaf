using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Windows.Media.Imaging;

namespace ESRI.ArcGIS.MapCenter
{
    // The portal's JSON responses, read by JavaScriptSerializer: a property takes the value of the
    // JSON member of the same name, whatever its case.

    /// <summary>
    /// An error the portal reports in place of a result.
    /// </summary>
    public class Error
    {
        public int Code { get; set; }
        public string Message { get; set; }
        public string[] Details { get; set; }
    }

    /// <summary>
    /// An item found by a search.
    /// </summary>
    public class OnlineSearchItem : INotifyPropertyChanged
    {
        public OnlineSearchItem()
        {
        }

        /// <summary>
        /// The search item for one of the user's own items.
        /// </summary>
        public OnlineSearchItem(OnlineUserItem item)
        {
            Id = item.Id;
            Item = item.Item;
            ItemType = item.ItemType;
            Type = item.Type;
            Guid = item.Guid;
            Title = item.Title;
            Owner = item.Owner;
            Snippet = item.Snippet;
            Description = item.Description;
            Access = item.Access;
            Tags = item.Tags;
            TypeKeywords = item.TypeKeywords;
            Modified = item.Modified;
            Uploaded = item.Uploaded;
            AvgRating = item.AvgRating;
            NumViews = item.NumViews;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        protected void OnPropertyChanged(string name)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(name));
        }

        public string Id { get; set; }
        /// <summary>
        /// The item's URL or file name.
        /// </summary>
        public string Item { get; set; }
        /// <summary>
        /// "url", "file" or "text".
        /// </summary>
        public string ItemType { get; set; }
        public string Type { get; set; }
        public string Guid { get; set; }
        public string Title { get; set; }
        public string Owner { get; set; }
        public string Snippet { get; set; }
        public string Description { get; set; }
        /// <summary>
        /// "private", "shared", "account" or "public".
        /// </summary>
        public string Access { get; set; }
        public List<string> Tags { get; set; }
        public List<string> TypeKeywords { get; set; }
        public long Modified { get; set; }
        public long Uploaded { get; set; }
        public double AvgRating { get; set; }
        public int NumViews { get; set; }

        /// <summary>
        /// The title, which views that bind a row to the item itself show.
        /// </summary>
        public override string ToString()
        {
            return Title;
        }
    }

    /// <summary>
    /// One of the signed-in user's items.
    /// </summary>
    public class OnlineUserItem : OnlineSearchItem
    {
        private bool _itemInGroup;

        public OnlineUserItem()
        {
            Editable = true;
        }

        public string Name { get; set; }
        public string AccessInformation { get; set; }
        public string LicenseInfo { get; set; }

        /// <summary>
        /// The folder that holds the item; null for the root folder.
        /// </summary>
        public string FolderId { get; set; }
        public bool Editable { get; set; }

        /// <summary>
        /// Checked in a share dialog when the item is, or is to be, in the group.
        /// </summary>
        public bool ItemInGroup
        {
            get { return _itemInGroup; }
            set { _itemInGroup = value; OnPropertyChanged("ItemInGroup"); }
        }

        public string TagList
        {
            get { return Tags == null ? "" : string.Join(",", Tags); }
        }

        public string TypeKeywordsList
        {
            get { return TypeKeywords == null ? "" : string.Join(",", TypeKeywords); }
        }
    }

    public class OnlineFolder
    {
        public string Id { get; set; }
    }

    /// <summary>
    /// The user's role in a group: "owner", "admin", "member" or "none".
    /// </summary>
    public class OnlineGroupMembership
    {
        public string MemberType { get; set; }
        /// <summary>
        /// Applications to join that wait for the user's answer.
        /// </summary>
        public int Applications { get; set; }
    }

    public class OnlineSearchGroupItem : INotifyPropertyChanged
    {
        private bool _itemInGroup;
        private object _theThumbnail;

        public OnlineSearchGroupItem()
        {
            CanManage = true;
        }

        public event PropertyChangedEventHandler PropertyChanged;

        private void OnPropertyChanged(string name)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, new PropertyChangedEventArgs(name));
        }

        public string Id { get; set; }
        public string Title { get; set; }
        public string Owner { get; set; }
        public string Snippet { get; set; }
        public string Description { get; set; }
        public string Phone { get; set; }
        /// <summary>
        /// "private", "account" or "public".
        /// </summary>
        public string Access { get; set; }
        public bool IsPublic { get; set; }
        public bool IsInvitationOnly { get; set; }
        public bool IsViewOnly { get; set; }
        public string SortField { get; set; }
        public string SortOrder { get; set; }
        public string FeaturedItemsId { get; set; }
        /// <summary>
        /// The thumbnail's file name on the portal.
        /// </summary>
        public string Thumbnail { get; set; }
        public List<string> Tags { get; set; }
        public OnlineGroupMembership UserMembership { get; set; }

        /// <summary>
        /// False hides the group's owner and member actions.
        /// </summary>
        public bool CanManage { get; set; }

        /// <summary>
        /// Checked in a share dialog when the item is, or is to be, shared with the group.
        /// </summary>
        public bool ItemInGroup
        {
            get { return _itemInGroup; }
            set { _itemInGroup = value; OnPropertyChanged("ItemInGroup"); }
        }

        /// <summary>
        /// The thumbnail shown. It is kept as an object so that the class loads without WPF.
        /// </summary>
        public BitmapImage TheThumbnail
        {
            get { return (BitmapImage)_theThumbnail; }
            set { _theThumbnail = value; OnPropertyChanged("TheThumbnail"); }
        }

        public string TagList
        {
            get { return Tags == null ? "" : string.Join(",", Tags); }
        }

        public string DisplayAccess
        {
            get
            {
                if (Access == "public" || (Access == null && IsPublic))
                    return "Public group";
                return Access == "account" ? "Organization group" : "Private group";
            }
        }
    }

    public class OnlineSearchUser
    {
        public string Username { get; set; }
        public string FullName { get; set; }
    }

    /// <summary>
    /// A user, with the groups they belong to when the user is the one signed in.
    /// </summary>
    public class OnlineFindUserResponse
    {
        public string Username { get; set; }
        public string FullName { get; set; }
        /// <summary>
        /// "account_admin", "account_publisher" or "account_user".
        /// </summary>
        public string Role { get; set; }
        public List<OnlineSearchGroupItem> Groups { get; set; }
    }

    /// <summary>
    /// The portal and its organization (accounts/self), with the signed-in user.
    /// </summary>
    public class Organization
    {
        private object _theThumbnail;

        public string Id { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public string PortalName { get; set; }
        public PortalMode PortalMode { get; set; }
        public bool CanSharePublic { get; set; }
        public bool CanSearchPublic { get; set; }
        /// <summary>
        /// The group search that finds the featured items group.
        /// </summary>
        public string FeaturedItemsGroupQuery { get; set; }
        public OnlineFindUserResponse User { get; set; }
        public Error Error { get; set; }

        /// <summary>
        /// The organization's thumbnail. It is kept as an object so that the class loads without WPF.
        /// </summary>
        public BitmapImage TheThumbnail
        {
            get { return (BitmapImage)_theThumbnail; }
            set { _theThumbnail = value; }
        }
    }

    public class OnlineSearchResponse
    {
        public string Query { get; set; }
        public int Total { get; set; }
        /// <summary>
        /// 1-based index of the first result.
        /// </summary>
        public int Start { get; set; }
        public int Num { get; set; }
        /// <summary>
        /// Start of the next page, or -1 after the last.
        /// </summary>
        public int NextStart { get; set; }
        public ObservableCollection<OnlineSearchItem> Results { get; set; }
    }

    public class OnlineSearchGroupsResponse
    {
        public int Total { get; set; }
        public int Start { get; set; }
        public List<OnlineSearchGroupItem> Results { get; set; }
    }

    public class OnlineSearchUserResponse
    {
        public int Total { get; set; }
        public int Start { get; set; }
        public int Num { get; set; }
        public List<OnlineSearchUser> Results { get; set; }
    }

    public class RelatedItemsResult
    {
        public List<OnlineSearchItem> RelatedItems { get; set; }
    }

    public class OnlineUserContentResponse
    {
        public List<OnlineUserItem> Items { get; set; }
        public List<OnlineFolder> Folders { get; set; }
    }

    public class OnlineItemSharing
    {
        /// <summary>
        /// Ids of the groups the item is shared with.
        /// </summary>
        public List<string> groups;
    }

    public class OnlineUserItemResponse
    {
        public OnlineItemSharing Sharing { get; set; }
    }

    public class OnlineGroupMembers
    {
        public string Owner { get; set; }
        public List<string> Users { get; set; }
    }

    public class OnlineUserNotificationItem
    {
        public string Id { get; set; }
        /// <summary>
        /// When it was received, in milliseconds since 1970.
        /// </summary>
        public string Received { get; set; }
    }

    public class OnlineUserNotificationResponse
    {
        public List<OnlineUserNotificationItem> Notifications { get; set; }
    }

    public class OnlineUserInvitationItem
    {
        public string GroupId { get; set; }
    }

    public class OnlineUserInvitationsResponse
    {
        public List<OnlineUserInvitationItem> UserInvitations { get; set; }
    }

    public class OnlineUserInvitationResponse
    {
        public OnlineSearchGroupItem Group { get; set; }
        public string Received { get; set; }
    }

    public class OnlineGroupApplication
    {
        public string Username { get; set; }
        public string Received { get; set; }
        public string FullUsername { get; set; }
        public OnlineSearchGroupItem Group { get; set; }
        /// <summary>
        /// Id of the organization the application is answered in.
        /// </summary>
        public string Organization { get; set; }
    }

    public class OnlineGroupApplicationsResponse
    {
        public List<OnlineGroupApplication> Applications { get; set; }
    }

    public class NewGroupResult
    {
        public bool Success { get; set; }
        public OnlineSearchGroupItem Group { get; set; }
        public Error Error { get; set; }
    }

    public class GroupOpResult
    {
        public bool Success { get; set; }
        public Error Error { get; set; }
    }

    public class ShareItemResult
    {
        public string ItemId { get; set; }
        public Error Error { get; set; }
    }

    public class UnshareItemResult
    {
        public string ItemId { get; set; }
        public bool Success { get; set; }
        public Error Error { get; set; }
    }

    public class UnshareItemsResult
    {
        public List<UnshareItemResult> Results { get; set; }
    }

    public class DeleteNotificationResult
    {
        public bool Success { get; set; }
    }

    public class AnsweredMessageResult
    {
        public bool Success { get; set; }
    }

    public class UpdateItemResult
    {
        public bool Success { get; set; }
    }

    public class CommentOpResult
    {
        public bool Success { get; set; }
    }
}
