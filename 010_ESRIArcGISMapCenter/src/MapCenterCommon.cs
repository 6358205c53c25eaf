/*
 * Declares shared types: two event handler delegates, a token kind enumeration, and enumerations
 * for the portal authentication scheme and tenancy mode.
 */
using System.Windows;
using System.Windows.Controls;
using System.Web.Script.Serialization;
using System.Web;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.SystemUI;
using ESRI.ArcGIS.CartoUI;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Desktop.AddIns;
using System.Windows.Threading;
using System.Windows.Media.Effects;
using System.Windows.Interop;
using ESRI.ArcGIS.MapCenter.Properties;
using System.Windows.Media.Animation;
using System.Runtime.Serialization.Json;
using System.Reflection.Emit;

namespace ESRI.ArcGIS.MapCenter
{
    /// <summary>
    /// Both delegates take the usual sender and event-args pair, so they fit standard .NET events.
    /// </summary>
    public delegate void AddOrOpenItemEventHandler(object sender, AddOrOpenItemEventArgs e);

    public delegate void DownloadStringCompletedEventHandler2(object sender, DownloadStringCompletedEventArgs2 e);

    internal enum HtmlTokenType
    {
        OpeningTagStart,
        ClosingTagStart,
        TagEnd,
        EmptyTagEnd,
        EqualSign,
        Name,
        Atom,
        Text,
        Comment,
        /// <summary>
        /// EOF is the last member, so adding a kind after it changes no existing numeric value.
        /// </summary>
        EOF
    };

    /// <summary>
    /// BuiltIn is member 0, so it is the value of a field never assigned; reordering members changes
    /// any stored numbers.
    /// </summary>
    public enum PortalAuthenticationScheme
    {
        BuiltIn,
        PKI,
        IWA
    };

    /// <summary>
    /// SingleTenant is member 0, so an unassigned PortalMode field reads as SingleTenant.
    /// </summary>
    public enum PortalMode
    {
        SingleTenant,
        MultiTenant
    };
}
