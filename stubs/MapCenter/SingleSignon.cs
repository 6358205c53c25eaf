// Stand-in for the host's single sign-on, portal and connection status COM classes, which the
// add-in reaches through its internal COM interfaces. The portal address is the PortalUrl
// setting, which points at this machine. No one is signed in until a caller sets a token.
using System;

namespace ESRI.ArcGIS.MapCenter.Properties
{
    internal sealed partial class Settings
    {
        /// <summary>
        /// The portal root that single sign-on hands out.
        /// </summary>
        [global::System.Configuration.UserScopedSetting]
        [global::System.Configuration.DefaultSettingValue("http://127.0.0.1:8080/")]
        public string PortalUrl
        {
            get { return (string)this["PortalUrl"]; }
            set { this["PortalUrl"] = value; }
        }
    }
}

namespace ESRI.ArcGIS.MapCenter
{
    internal enum esriArcGISUri
    {
        esriArcGISUri_Http,
        esriArcGISUri_Https,
        esriArcGISUpdateServer
    }

    internal interface IArcGISSingleSignon
    {
        void GetURI(esriArcGISUri uriType, ref string uri);
        void GetCurrentToken(ref string token, ref string referer, ref int expire, ref string user);
        void GetToken(int hWnd, ref string token, ref string referer, ref int expire, ref string user);
        void SignOut();
    }

    internal interface IArcGISPortal
    {
        string BannerImageUrl { get; }
    }

    /// <summary>
    /// The sign-on session is shared by every instance, as the host keeps one per process.
    /// </summary>
    internal class ArcGISSingleSignon : IArcGISSingleSignon
    {
        private static string s_token = "";
        private static string s_referer = "";
        private static string s_user = "";

        /// <summary>
        /// Signs user in with token. Nothing in the add-in calls this: only a test does.
        /// </summary>
        internal static void SetToken(string token, string referer, string user)
        {
            s_token = token ?? "";
            s_referer = referer ?? "";
            s_user = user ?? "";
        }

        public void GetURI(esriArcGISUri uriType, ref string uri)
        {
            string portal = Properties.Settings.Default.PortalUrl;
            if (uriType == esriArcGISUri.esriArcGISUri_Https)
                uri = "https" + portal.Substring(portal.IndexOf(':'));
            else if (uriType == esriArcGISUri.esriArcGISUpdateServer)
                uri = portal.EndsWith("/") ? portal : portal + "/";
            else
                uri = portal;
        }

        public void GetCurrentToken(ref string token, ref string referer, ref int expire, ref string user)
        {
            token = s_token;
            referer = s_referer;
            user = s_user;
        }

        /// <summary>
        /// The host would ask the user to sign in; this asks no one and hands on the current session.
        /// </summary>
        public void GetToken(int hWnd, ref string token, ref string referer, ref int expire, ref string user)
        {
            GetCurrentToken(ref token, ref referer, ref expire, ref user);
        }

        public void SignOut()
        {
            SetToken("", "", "");
        }
    }

    internal class ArcGISSingleSignonClass : ArcGISSingleSignon, IArcGISPortal, MapCenterWindow.ISyncProxyAdmin
    {
        /// <summary>
        /// The portal is named by its host.
        /// </summary>
        public string Name
        {
            get { return new Uri(Properties.Settings.Default.PortalUrl).Host; }
        }

        /// <summary>
        /// The portal shows no banner.
        /// </summary>
        public string BannerImageUrl
        {
            get { return ""; }
        }

        /// <summary>
        /// Requests go straight to the portal, with no host proxy between.
        /// </summary>
        void MapCenterWindow.ISyncProxyAdmin.InitProxy()
        {
        }
    }

    /// <summary>
    /// The portal signs in with user names and tokens.
    /// </summary>
    internal class AGOSignOnClass : OnlineSearch.IAGOPortalEx
    {
        public int AuthenticationScheme()
        {
            return (int)PortalAuthenticationScheme.BuiltIn;
        }
    }

    /// <summary>
    /// Connected while a portal address is set.
    /// </summary>
    internal class AGOLConnectionStatusClass : IAGOLConnectionStatus
    {
        public void StartMonitor()
        {
        }

        public bool Connected()
        {
            return !string.IsNullOrEmpty(Properties.Settings.Default.PortalUrl);
        }
    }
}
