/*
 * Picks the data template for each message in a list by the item's runtime type, so notifications,
 * invitation responses and group applications each get the template set on the matching property.
 */
using System.Windows;
using System.Windows.Controls;

namespace ESRI.ArcGIS.MapCenter
{
    public class MessageTemplateSelector : DataTemplateSelector
    {
        public DataTemplate NotificationsTemplate
        {
            get;
            set;
        }

        public DataTemplate InvitationTemplate
        {
            get;
            set;
        }

        public DataTemplate ApplicationTemplate
        {
            get;
            set;
        }

        public override DataTemplate SelectTemplate(object item, DependencyObject container)
        {
            // Null items and items of any other type get no template, and WPF then falls back to
            // its default display.
            if (item == null)
                return null;

            if (item is OnlineUserNotificationItem)
                return NotificationsTemplate;
            if (item is OnlineUserInvitationResponse)
                return InvitationTemplate;
            if (item is OnlineGroupApplication)
                return ApplicationTemplate;

            return null;
        }
    }
}
