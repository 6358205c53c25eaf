/*
 * Wraps the ArcGIS Online or portal sharing REST endpoints for the map center. It resolves the
 * http and https base URLs from ArcGIS single sign-on, reads the authentication scheme and any
 * cached token or client certificate, and then builds request URLs for searches, users, groups,
 * items, comments and notifications. Reads go through a WebClient from GetWebClient and report to
 * DownloadStringCompletedEventHandler2 callbacks. Writes go through PostUpdate, which posts
 * multipart form data and hands the response body in a CallState to a Finished* parser on the UI
 * dispatcher; that parser deserializes it and invokes the caller's typed event handler. The token,
 * referer and user name are shared across calls, and AGOLUrl switches between the two base URLs
 * through IsHttps. The constructor must run first, since it fills the URLs, the static instance
 * used by InitializeWebProxy, the proxy defaults and the initial sign-in state.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Text;
using System.Net;
using System.IO;
using System.Text.RegularExpressions;
using ESRI.ArcGIS.SystemUI;
using System.Web.Script.Serialization;
using System.Windows.Controls;
using System.Windows;
using ESRI.ArcGIS.ArcMapUI;

namespace ESRI.ArcGIS.MapCenter
{
  /// <summary>
  /// This class provides access to ArcGIS Online
  /// </summary>
  public partial class OnlineSearch
  {
    // Fields
    private string m_token;
    /// <summary>
    /// Referer returned with the token by single sign-on. GetWebClient and PostUpdate send it as
    /// the referer header, and SignOut clears it.
    /// </summary>
    private string m_referer;
    /// <summary>
    /// Portal user name. IsSignedIn tests only this field. It is set from the single sign-on token
    /// call or from the user returned by GetOrganization, so a user can count as signed in even
    /// without a token.
    /// </summary>
    private string m_user;
    /// <summary>
    /// Base http URL with no trailing slash, as filled in by GetArcGISOnlineURL; AGOLUrl takes this
    /// value while IsHttps is false.
    /// </summary>
    private string m_baseUrl;
    /// <summary>
    /// Base https URL with no trailing slash; AGOLUrl takes this value once IsHttps is set to true,
    /// for example by the 403 retry in GetOrganization.
    /// </summary>
    private string m_secureUrl;
    /// <summary>
    /// Dispatcher given to the constructor. PostUpdate uses it to run the Finished* parsers, and so
    /// the callers' handlers, on its thread instead of the thread that completes the web response.
    /// </summary>
    private System.Windows.Threading.Dispatcher _dispatcher;
    /// <summary>
    /// Last constructed instance, set first in the constructor. The static InitializeWebProxy reads
    /// its base URLs, so this must be set before that method is called.
    /// </summary>
    private static OnlineSearch _instance;
    /// <summary>
    /// Backing field for IsHttps; only the IsHttps setter changes it, which keeps AGOLUrl in step
    /// with it.
    /// </summary>
    private bool _isHttps;

    /// <summary>
    /// Root URL that every relative request is built on. It is set from the http URL at
    /// construction and swapped between the two base URLs by IsHttps.
    /// </summary>
    public string AGOLUrl { get; private set; }
    /// <summary>
    /// Current token, empty or null when none was obtained. Most request builders append it as a
    /// token query parameter only when it is non-empty.
    /// </summary>
    public string Token { get { return m_token; } }
    /// <summary>
    /// Display name of the signed-in user. SignIn, SignOut and the non-PKI path of InitialSignIn
    /// reset it to empty, and it is filled when a user lookup returns the signed-in user name.
    /// </summary>
    public string FullUserName { get; set; }
    public string OwnerName { get { return m_user; } }
    /// <summary>
    /// Profile of the signed-in user. GetOrganization replaces it with the user from the
    /// organization response, which may be null, and a user lookup whose user name matches m_user
    /// replaces it too.
    /// </summary>
    public OnlineFindUserResponse User { get; set; }

    /// <summary>
    /// Scheme read from the portal in InitialSignIn. It decides whether SignIn fetches a token
    /// (BuiltIn only), whether Credentials are sent (IWA) and whether a certificate is picked
    /// (PKI).
    /// </summary>
    public PortalAuthenticationScheme AuthenticationScheme { get; set; }
    /// <summary>
    /// Client certificate attached to every WebClient and post. It comes from the constructor or
    /// from the selection dialog in InitialSignIn, and a non-null value alone makes SignedIn true.
    /// </summary>
    public System.Security.Cryptography.X509Certificates.X509Certificate Certificate { get; set; }
    /// <summary>
    /// Windows default credentials under integrated Windows authentication, otherwise null so that
    /// requests send no credentials of their own.
    /// </summary>
    public ICredentials Credentials
    {
      get
      {
        if (AuthenticationScheme == PortalAuthenticationScheme.IWA)
          return CredentialCache.DefaultCredentials;

        return null;
      }
    }

    /// <summary>
    /// Organization last returned by GetOrganization, which sets it through the shared
    /// MapCenterEnvironment instance rather than through this reference.
    /// </summary>
    public Organization Organization { get; set; }

    #region constructor
    /// <summary>
    /// Order matters here. The static instance and both base URLs must exist before the service
    /// points are looked up and before InitializeWebProxy runs, since both read m_baseUrl and
    /// m_secureUrl. InitialSignIn runs last, after the proxy is in place.
    /// </summary>
    public OnlineSearch(System.Windows.Threading.Dispatcher dispatcher, System.Security.Cryptography.X509Certificates.X509Certificate certificate)
    {
      _instance = this;
      _dispatcher = dispatcher;
      
      // Get the ArcGIS Online URL
      AGOLUrl = GetArcGISOnlineURL();
      // Stored before InitialSignIn, which returns early once a certificate is present and so
      // skips both the certificate dialog and the token lookup.
      Certificate = certificate;

      // Set the max simultaneous connections
      ServicePoint servicePoint = ServicePointManager.FindServicePoint(new Uri(m_baseUrl));
      // Raises the per-host connection limit for the http host to at least 100, so many parallel
      // asynchronous requests are not queued behind the default limit. A limit already at or above
      // 100 is left alone.
      if (servicePoint.ConnectionLimit < 100)
        servicePoint.ConnectionLimit = 100;

      // Same limit for the https host, which can be a different host from the http one.
      ServicePoint securedServicePoint = ServicePointManager.FindServicePoint(new Uri(m_secureUrl));
      if (securedServicePoint.ConnectionLimit < 100)
        securedServicePoint.ConnectionLimit = 100;

      // Setup the web proxy
      WebProxy webProxy = InitializeWebProxy();
      // A null result means either the system proxy bypasses a portal URL or the ArcGIS proxy
      // setting is off. In both cases the system proxy becomes the default, with the current
      // user's default credentials.
      if (webProxy == null)
      {
        WebRequest.DefaultWebProxy = WebRequest.GetSystemWebProxy();
        WebRequest.DefaultWebProxy.Credentials = CredentialCache.DefaultCredentials;
      }
      else
        WebRequest.DefaultWebProxy = webProxy;

      //Get the token - if it is cached by arcmap - avoids using web proxy to authenticate
      InitialSignIn();
    }

    #endregion

    #region general
    /// <summary>
    /// Reads the http and https portal URLs from single sign-on, strips one trailing slash from
    /// each and falls back to the public defaults when a value is empty. It stores them in
    /// m_baseUrl and m_secureUrl and returns the http one.
    /// </summary>
    private string GetArcGISOnlineURL()
    {
      // get the ArcGIS Online URL to default to 
      // (this will be arcgis.com or a custom AGOL deployment that was specified in the Manage Settings dialog)
      string aglUrl = "http://www.arcgis.com";
      try
      {
        // get the http string
        IArcGISSingleSignon sso = new ArcGISSingleSignon();
        sso.GetURI(esriArcGISUri.esriArcGISUri_Http, ref aglUrl);
        if (!string.IsNullOrEmpty(aglUrl))
        {
          if (aglUrl[aglUrl.Length - 1] == '/')
          {
            aglUrl = aglUrl.Substring(0, aglUrl.Length - 1);
          }
        }
        else
        {
          // An empty or null result from single sign-on falls back to the public http address.
          aglUrl = "http://www.arcgis.com";
        }
        // Saved before the https lookup so that, if that lookup throws, the catch block below
        // still keeps and returns this http URL.
        m_baseUrl = aglUrl;

        //get the https string
        string secureAglUrl = "https://www.arcgisonline.com";
        sso.GetURI(esriArcGISUri.esriArcGISUri_Https, ref secureAglUrl);
        if (!string.IsNullOrEmpty(secureAglUrl))
        {
          if (secureAglUrl[secureAglUrl.Length - 1] == '/')
          {
            secureAglUrl = secureAglUrl.Substring(0, secureAglUrl.Length - 1);
          }
        }
        else
        {
          secureAglUrl = "https://www.arcgisonline.com";
        }
        m_secureUrl = secureAglUrl;
      }
      catch (Exception)
      {
        //swallow exception and default to arcgis.com endpoint
        if (m_baseUrl == null)
          m_baseUrl = "http://www.arcgis.com";
        // If the http URL was already stored it is kept and returned; only URLs still missing fall
        // back to the defaults.
        aglUrl = m_baseUrl;
        if (m_secureUrl == null)
          m_secureUrl = "https://www.arcgisonline.com";
      }
      return aglUrl;
    }

    /// <summary>
    /// Switching this flag is the only way AGOLUrl moves between the two base URLs. Requests built
    /// afterwards use the new root.
    /// </summary>
    public bool IsHttps
    {
      get { return _isHttps; }
      set 
      {
        _isHttps = value;
        AGOLUrl = _isHttps ? m_secureUrl : m_baseUrl;
      }
    }

    /// <summary>
    /// True when a user name is known. SignedIn differs: it looks at the token, the certificate or
    /// the IWA scheme. Most read methods guard with this one, and the write methods guard with
    /// SignedIn.
    /// </summary>
    public Boolean IsSignedIn()
    {
      return !String.IsNullOrEmpty(m_user);
    }

    #endregion

    #region signin/out
    /// <summary>
    /// Sets up the starting sign-in state. It reads the authentication scheme from the portal COM
    /// object. Under PKI it lets the user choose a client certificate; under any other scheme it
    /// copies whatever token single sign-on already holds. A missing token or a failure leaves the
    /// token fields unchanged and returns quietly.
    /// </summary>
    private void InitialSignIn()
    {
      // determine the authentication scheme being used
      IAGOPortalEx portalEx = new AGOSignOnClass() as IAGOPortalEx;
      int authScheme = portalEx.AuthenticationScheme();
      // The integer from the portal is cast straight to the enum, so its values must line up with
      // the members of PortalAuthenticationScheme.
      AuthenticationScheme = (PortalAuthenticationScheme)authScheme;

      // exit if already have a certificate
      if (Certificate != null)
        return;

      // Certificate is still null at this point, so a PKI portal without a certificate supplied to
      // the constructor shows the selection dialog during construction.
      if (AuthenticationScheme == PortalAuthenticationScheme.PKI)
      {
        // select the certificate to use
        Certificate = SelectClientAuthenticationCertificate(Properties.Resources.SelectCertificate, Properties.Resources.CertificateMessage);
        // Copied to the shared environment. When a certificate was chosen, the process-wide
        // ServicePointManager validation callback is then replaced by ValidateCertificate, which
        // affects every https request in the process, not only portal ones.
        MapCenterSharedEnvironment.Instance.Certificate = Certificate;

        // register for validating certificates
        if (Certificate != null)
          ServicePointManager.ServerCertificateValidationCallback = ValidateCertificate;
      }
      else //non PKI 
      {
        #region Copy

        IArcGISSingleSignon arcgis = new ArcGISSingleSignon();
        string token = ""; string referer = ""; string user = "";
        FullUserName = "";
        // Initial expiration passed by reference with the other outputs; only the token, referer
        // and user are kept afterwards, and the returned expiration is not stored.
        int expire = 20160;
        try
        {
          // An empty token means single sign-on holds no current session; the method returns and
          // IsSignedIn stays false.
          arcgis.GetCurrentToken(ref token, ref referer, ref expire, ref user);
          if (string.IsNullOrEmpty(token))
            return;
        }
        catch (Exception ex)
        {
          // Failures are only traced. The caller is not told, and the instance stays signed out.
          System.Diagnostics.Trace.WriteLine(ex.Message);
          return;
        }
        // These are set together only after a non-empty token was obtained, so m_user, and with it
        // IsSignedIn, never reflects a failed lookup.
        m_token = token;
        m_referer = referer;
        m_user = user;

        #endregion
      }      
    }

    // register for validating certificates
    private bool ValidateCertificate(object sender, System.Security.Cryptography.X509Certificates.X509Certificate certificate, System.Security.Cryptography.X509Certificates.X509Chain chain, System.Net.Security.SslPolicyErrors sslPolicyErrors)
    {
      // Runs as the global server certificate callback during each TLS handshake. It attaches the
      // client certificate, and under IWA the default credentials, to the outgoing HttpWebRequest
      // when the request has none yet; existing ones are not replaced. It accepts the server
      // certificate only when there are no SSL policy errors.
      if (Certificate != null)
      {
        HttpWebRequest request = sender as HttpWebRequest;
        if (request != null && request.ClientCertificates.Count == 0)
          request.ClientCertificates.Add(Certificate);
      }

      // Credentials is non-null only under the IWA scheme, so this branch does nothing for other
      // schemes.
      if (Credentials != null)
      {
        HttpWebRequest request = sender as HttpWebRequest;
        if (request != null && request.Credentials == null)
          request.Credentials = Credentials;
      }

      // No SSL (https) errors
      return sslPolicyErrors == System.Net.Security.SslPolicyErrors.None;
    }

    /// <summary>
    /// Opens the current user's personal store read-only, provided it exists, and keeps only valid
    /// certificates that carry the application policy given below. It shows the standard selection
    /// dialog with the given title and message. It returns the single chosen certificate, or null
    /// when the store can't be read or nothing is chosen.
    /// </summary>
    public static System.Security.Cryptography.X509Certificates.X509Certificate SelectClientAuthenticationCertificate(string title, string message)
    {
      System.Security.Cryptography.X509Certificates.X509Store store = new System.Security.Cryptography.X509Certificates.X509Store(System.Security.Cryptography.X509Certificates.StoreName.My, System.Security.Cryptography.X509Certificates.StoreLocation.CurrentUser);
      System.Security.Cryptography.X509Certificates.X509Certificate2Collection certificates = null;

      // Any failure opening or searching the store leaves certificates null, so the method returns
      // null without showing a dialog. The store is closed in finally on both paths.
      try
      {
        // open the store
        store.Open(System.Security.Cryptography.X509Certificates.OpenFlags.OpenExistingOnly);

        //select client certs
        certificates = store.Certificates.Find(System.Security.Cryptography.X509Certificates.X509FindType.FindByApplicationPolicy, "1.3.6.1.5.5.7.3.2", true);
      }
      catch (Exception)
      {
        // Unable to open store or get certs from store
      }
      finally
      {
        // make sure we close cert store
        store.Close();
      }

      // An empty collection still reaches the dialog; only a null one returns here.
      if (certificates == null)
        return null;

      //allow select from available client certs
      certificates = System.Security.Cryptography.X509Certificates.X509Certificate2UI.SelectFromCollection(certificates,
                                                                                                            title, message,
                                                                                                            System.Security.Cryptography.X509Certificates.X509SelectionFlag.SingleSelection);
      // SingleSelection allows at most one entry to come back; a cancelled or empty choice returns
      // null.
      if (certificates == null || certificates.Count < 1)
        return null;

      return certificates[0];
    }

    /// <summary>
    /// Only the built-in scheme uses a token here, so under IWA and PKI the method returns at once
    /// without calling back. Otherwise it asks single sign-on for a token. On success it stores the
    /// token fields and reloads the organization through the shared instance before calling back.
    /// The callback gets the exception when GetToken throws, and null in every other case.
    /// </summary>
    public void SignIn(Action<Exception> callback)
    {
      if (AuthenticationScheme != PortalAuthenticationScheme.BuiltIn)
        return; 
      
      //get the token w/o prompting - for the case where ArcMap was signed in
      IArcGISSingleSignon arcgis = new ArcGISSingleSignon();
      string token = ""; string referer = ""; string user = "";
      FullUserName = "";
      int expire = 20160;
      try
      {
        arcgis.GetToken(0, ref token, ref referer, ref expire, ref user);
      }
      catch (Exception err)
      {
        if (callback != null)
          callback.Invoke(err);
        return;
      }
      // An empty token is reported as null, the same as success, so callers check IsSignedIn to
      // tell the two outcomes apart.
      if (string.IsNullOrEmpty(token))
      {
        if (callback != null)
          callback.Invoke(null);
        return;
      }
      m_token = token;
      m_referer = referer;
      m_user = user;

      //get org
      MapCenterEnvironment.OnlineSearch.GetOrganization(ex =>
      {
        // The organization error in ex is not passed on; the callback always receives null here.
        if (callback != null)
          callback.Invoke(null);
      });
    }

    /// <summary>
    /// Clears the token, referer, user and display name before asking single sign-on to sign out,
    /// so the instance is signed out locally even if that call throws and the exception goes to the
    /// callback. On success it forces the http URL and reloads the organization with no token,
    /// which also refreshes User and Organization.
    /// </summary>
    public void SignOut(Action<Exception> callback)
    {
      IArcGISSingleSignon arcgis = new ArcGISSingleSignon();
      m_token = ""; m_referer = ""; m_user = ""; FullUserName = "";
      try
      {
          arcgis.SignOut();
      }
      catch (Exception err)
      {
        if (callback != null)
          callback.Invoke(err);
        return;
      }

      //get org - force 'normal' URL (not https) - will update URL endpoint accordingly
      MapCenterEnvironment.OnlineSearch.IsHttps = false;
      // As in SignIn, the organization result is not passed on; the callback gets null.
      MapCenterEnvironment.OnlineSearch.GetOrganization(ex =>
      {
        if (callback != null)
          callback.Invoke(null);
      });
    }
    #endregion

    #region web calls
    /// <summary>
    /// Builds a new compressing WebClient for each request. It is set up with UTF-8 decoding, the
    /// given certificate and credentials, a fixed user-agent and, when one is stored, the referer
    /// that came with the token. Every read in this class takes its client from here with
    /// Certificate and Credentials.
    /// </summary>
    public WebClient GetWebClient(System.Security.Cryptography.X509Certificates.X509Certificate certificate, ICredentials credentials)
    {
      // NOTE: using compression in WebClient to improve download time. 
      Utilities.CompressResponseWebClient webclient = new Utilities.CompressResponseWebClient();
      webclient.Encoding = Encoding.UTF8;
      webclient.ClientCertificate = certificate;
      webclient.Credentials = credentials;
      webclient.Headers.Add("user-agent", "ArcGIS Desktop");
      // Skipped when no referer is stored, as before sign-in or after SignOut.
      if (!string.IsNullOrEmpty(m_referer))
        webclient.Headers.Add("referer", m_referer);
      webclient.Encoding = Encoding.UTF8;
      return webclient;
    }

    /// <summary>
    /// Fetches the signed-in user's notifications as JSON. When no user name is known the callback
    /// is invoked synchronously with null event args, so handlers must check e for null before
    /// reading it.
    /// </summary>
    public void FindUserNotifications(DownloadStringCompletedEventHandler2 callback)
    {
      if (!IsSignedIn())
      {
        if (callback != null)
          callback.Invoke(this, null);
        return;
      }
      //support token on URL - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/community/users/{1}/notifications?f=json";
      string s = string.Format(FIND_START, AGOLUrl, m_user);
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback);
    }

    /// <summary>
    /// Same pattern as FindUserNotifications for the invitation list, including the synchronous
    /// null callback when no user is known.
    /// </summary>
    public void FindUserInvitations(DownloadStringCompletedEventHandler2 callback)
    {
      if (!IsSignedIn())
      {
        if (callback != null)
          callback.Invoke(this, null);
        return;
      }
      //support token on URL - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/community/users/{1}/invitations?f=json";
      string s = string.Format(FIND_START, AGOLUrl, m_user);
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback);
    }

    /// <summary>
    /// Fetches the signed-in user's invitation for one group id, with the same synchronous null
    /// callback when no user is known.
    /// </summary>
    public void FindUserInvitation(string groupId, DownloadStringCompletedEventHandler2 callback, object userToken)
    {
      if (!IsSignedIn())
      {
        if (callback != null)
          callback.Invoke(this, null);
        return;
      }

      //support http
      const string FIND_START = "{0}/sharing/community/users/{1}/invitations/{2}?f=json";
      string s = string.Format(FIND_START, AGOLUrl, m_user, groupId);
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback);
    }

    /// <summary>
    /// Accepts or declines an invitation by posting to the accept or decline sub-path; f=json is
    /// sent both in the query and in the form body. FinishedAnsweredMessage parses the answer on
    /// the dispatcher thread. When no user is known the handler is called at once with null args
    /// instead.
    /// </summary>
    public void RespondToInvitation(string groupId, bool accept, EventHandler<AnsweredMessageEventArgs> callback)
    {
      if (!IsSignedIn())
      {
        if (callback != null)
          callback.Invoke(this, null);
        return;
      }
      //support token on URL - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/community/users/{1}/invitations/{2}";
      string s = string.Format(FIND_START, AGOLUrl, m_user, groupId);
      // Example: groupId "g1" with accept true gives ".../users/u1/invitations/g1/accept?f=json".
      // The token must therefore be appended after this suffix, with '&'.
      if (accept)
        s += "/accept?f=json";
      else
        s += "/decline?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      PostUpdate(s, nameValues, new Action<CallState>(FinishedAnsweredMessage), callback);
    }

    /// <summary>
    /// Runs on the dispatcher via PostUpdate. callstate.Data holds the raw response body, or the
    /// synthetic error JSON from FinishFailedUpdate. A body that fails to parse is only traced, and
    /// the handler still gets args whose result is null.
    /// </summary>
    private void FinishedAnsweredMessage(CallState callstate)
    {
      AnsweredMessageResult result = null;

      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<AnsweredMessageResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      // The callback was stored as an object in CallState, so a handler of another delegate type
      // makes this null and nothing is invoked.
      EventHandler<AnsweredMessageEventArgs> handler = callstate.Callback as EventHandler<AnsweredMessageEventArgs>;
      AnsweredMessageEventArgs amea = new AnsweredMessageEventArgs() { result = result };
      if (handler != null)
        handler.Invoke(this, amea);
    }

    /// <summary>
    /// Lists the pending applications to join a group, with the synchronous null callback when no
    /// user is known, and passes userToken through to DownloadStringAsync2.
    /// </summary>
    public void FindGroupApplications(string groupId, DownloadStringCompletedEventHandler2 callback, object userToken)
    {
      if (!IsSignedIn())
      {
        if (callback != null)
          callback.Invoke(this, null);
        return;
      }
      const string FIND_START = "{0}/sharing/community/groups/{1}/applications?f=json";
      string s = string.Format(FIND_START, AGOLUrl, groupId);
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback, userToken);
    }

    /// <summary>
    /// Accepts or declines one user's application to a group. It is built like RespondToInvitation
    /// but keyed by group id and user name, and it is answered through FinishedAnsweredMessage.
    /// </summary>
    public void RespondToApplication(string groupId, string username, bool accept, EventHandler<AnsweredMessageEventArgs> callback)
    {
      if (!IsSignedIn())
      {
        if (callback != null)
          callback.Invoke(this, null);
        return;
      }
      const string FIND_START = "{0}/sharing/community/groups/{1}/applications/{2}";
      string s = string.Format(FIND_START, AGOLUrl, groupId, username);
      if (accept)
        s += "/accept?f=json";
      else
        s += "/decline?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      PostUpdate(s, nameValues, new Action<CallState>(FinishedAnsweredMessage), callback);
    }
    /// <summary>
    /// Fetches one group's JSON. There is no sign-in check, so without a token the request goes out
    /// anonymously.
    /// </summary>
    public void FindGroup(string groupId, DownloadStringCompletedEventHandler2 callback, object userToken)
    {
      //support token 
      const string FIND_START = "{0}/sharing/community/groups/{1}?f=json";
      string s = string.Format(FIND_START, AGOLUrl, groupId);
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback, userToken);
    }
    /// <summary>
    /// Lists a group's users. Like FindGroup, it runs whether or not anyone is signed in and adds
    /// the token only when one is held.
    /// </summary>
    public void FindGroupMembers(string groupId, DownloadStringCompletedEventHandler2 callback)
    {
      //support token on URL - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/community/groups/{1}/users?f=json";
      string s = string.Format(FIND_START, AGOLUrl, groupId);
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback);
    }

    //Find the username for the current user
    public void FindUserName(EventHandler<FindUserNameEventArgs> callback)
    {
      // With no user name known, the handler gets empty FindUserNameEventArgs synchronously; with
      // a null handler nothing happens at all. Otherwise the signed-in user's own record is looked
      // up, which also refreshes FullUserName and User.
      if (!IsSignedIn() && callback != null)
        callback.Invoke(this, new FindUserNameEventArgs());
      else if (IsSignedIn())
        FindUserName(m_user, callback, null);
    }

    /// <summary>
    /// Looks up any user's record. The handler and userToken are packed into a CallState passed as
    /// the download's user state, and OnlineSearch_DownloadMyNameCompleted unpacks them.
    /// </summary>
    public void FindUserName(string user, EventHandler<FindUserNameEventArgs> callback, object userToken)
    {
      // Support token 
      const string FIND_START = "{0}/sharing/community/users/{1}?f=json";
      string s = string.Format(FIND_START, AGOLUrl, user);
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), new DownloadStringCompletedEventHandler2(OnlineSearch_DownloadMyNameCompleted), new CallState { Callback = callback, Data = userToken });
    }

    /// <summary>
    /// On success for the signed-in user this also refreshes FullUserName and the shared User. On
    /// failure, the exception is returned in result.Error rather than thrown.
    /// </summary>
    private void OnlineSearch_DownloadMyNameCompleted(object sender, DownloadStringCompletedEventArgs2 e)
    {
      // UserState is the CallState built in FindUserName. Its Callback is read before the try
      // block, so the handler is known even when parsing fails.
      EventHandler<FindUserNameEventArgs> handler = (e.UserState as CallState).Callback as EventHandler<FindUserNameEventArgs>;
      FindUserNameEventArgs result = new FindUserNameEventArgs();
      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        OnlineFindUserResponse fur = ser.Deserialize<OnlineFindUserResponse>(e.Result);
        // The comparison ignores case, so "User1" from the server matches a stored "user1". Only a
        // match for the signed-in user updates the shared display name and profile.
        if (string.Equals(fur.Username, m_user, StringComparison.OrdinalIgnoreCase))
        {
          FullUserName = fur.FullName;
          MapCenterEnvironment.OnlineSearch.User = fur;
        }
        result.result = fur;
        // The caller's userToken travels back to the handler as result.Data.
        result.Data = ((CallState)e.UserState).Data;
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
        result.Error = ex;
      }
      if (handler != null)
        handler.Invoke(this, result);
    }

    /// <summary>
    /// Runs a portal item search. The query is appended after q= exactly as given, so the caller
    /// supplies it already URL-encoded and may append further parameters after it.
    /// </summary>
    public void DoSearch(string query, DownloadStringCompletedEventHandler2 callback)
    {
      //support token on URL - AGO supports the token on the URL which is easier
      const string SEARCH_START = "{0}/sharing/search?f=json&q=";
      // Example: query "roads" gives "{AGOLUrl}/sharing/search?f=json&q=roads", with "&token=..."
      // after it when a token is held.
      string search = string.Format(SEARCH_START, AGOLUrl) + query;
      if (!string.IsNullOrEmpty(m_token))
        search += string.Format("&token={0}", m_token);

      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(search), callback);
    }

    /// <summary>
    /// Same as DoSearch, against the community group search; the query is not encoded here either.
    /// </summary>
    public void DoGroupSearch(string query, DownloadStringCompletedEventHandler2 callback)
    {
      //support token on URL - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/community/groups?f=json&q=";
      string s = string.Format(FIND_START, AGOLUrl) + query;
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback);
    }

    /// <summary>
    /// Same pattern for the community user search.
    /// </summary>
    public void DoUserSearch(string query, DownloadStringCompletedEventHandler2 callback)
    {
      //support token on URL - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/community/users?f=json&q=";
      string s = string.Format(FIND_START, AGOLUrl) + query;
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback);
    }

    /// <summary>
    /// Public entry point that starts the organization request as the first try; the private
    /// overload uses the try count to limit the https retry.
    /// </summary>
    public void GetOrganization(Action<Exception> callback)
    {
      GetOrganization(1, callback);
    }

    /// <summary>
    /// Loads the portal's self description for the desktop client in the current UI culture. It
    /// stores the Organization and User through the shared instance and takes m_user from that
    /// user, which is how users signed in by certificate or IWA get a user name for IsSignedIn.
    /// Transport errors, unparsable bodies and a null result go to the callback as exceptions.
    /// </summary>
    private void GetOrganization(int numTries, Action<Exception> callback)
    {
      //closest "user" default.  This call does not require a token
      const string ORG_START = "{0}/sharing/accounts/self?clientAppType={1}&culture={2}&f=json";
      string search = string.Format(ORG_START, AGOLUrl, "desktop", System.Threading.Thread.CurrentThread.CurrentUICulture.Name);
      if (!string.IsNullOrEmpty(m_token))
        search += string.Format("&token={0}", m_token);

      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(search), (sender, e) =>
      {
        if (e.Error != null)
        {
          if (callback != null)
            callback(e.Error);
          return;
        }
        Organization org = null;
        try
        {
          JavaScriptSerializer ser = new JavaScriptSerializer();
          org = ser.Deserialize<Organization>(e.Result);
          // A body that deserializes to null is turned into a FormatException, so it takes the
          // same error path as a body that fails to parse.
          if (org == null)
            throw new FormatException();
        }
        catch (Exception ex)
        {
          if (callback != null)
            callback(ex);
          return;
        }

        //NOTE: We can't test the token before the call, but the server will return Http.Unauthorized - so we can recall again using https.
        if (org.Error != null && org.Error.Code == 403 && !IsHttps)
        {
          // Trace: the first try over http returns error code 403, so IsHttps is set, AGOLUrl
          // becomes the https URL and the request repeats with numTries 2. If that reply is also a
          // 403, IsHttps is now true, so this branch is skipped and the error organization is
          // stored like any other reply. The numTries check ends the chain with a null callback if
          // a second try still arrives here over http.
          if (numTries >= 2)
          {
            callback(null);             
            return;
          }
          // Setting IsHttps changes AGOLUrl for this instance, so all later calls also go over
          // https, not only this retry.
          IsHttps = true;
          GetOrganization(2, (Ex) => { if (callback != null) callback(Ex); });
          return;
        }

        // Stored even when org.Error is set by an error other than the handled 403, so
        // Organization can hold an error response.
        MapCenterEnvironment.OnlineSearch.Organization = org;
        //this call returns the logged in information
        MapCenterEnvironment.OnlineSearch.User = org.User;
        // A missing user leaves m_user as it was; it is not cleared here.
        if (org.User != null)
          m_user = org.User.Username;
        if (callback != null)
          callback(null);
      });
    }

    /// <summary>
    /// Downloads a portal-relative path to a local file asynchronously. The token is added with
    /// '?', so url must not already contain a query string. For example,
    /// "/sharing/content/items/i1/data" becomes AGOLUrl plus that path plus "?token=...".
    /// </summary>
    public void DownloadFile(string url, string destination, AsyncCompletedEventHandler callback)
    {
      // create the full url
      WebClient wc = GetWebClient(Certificate, Credentials);
      string fullUrl = AGOLUrl + url;
      if (!string.IsNullOrEmpty(m_token))
        fullUrl += "?token=" + m_token;

      // download the url to the file
      wc.DownloadFileAsync2(new Uri(fullUrl), destination, destination, callback);
    }

    /// <summary>
    /// Downloads an absolute URL as it is, with no token added. The certificate, credentials and
    /// referer header from GetWebClient still go with it.
    /// </summary>
    public void DownloadExternalFile(string url, string destination, AsyncCompletedEventHandler callback)
    {
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadFileAsync2(new Uri(url), destination, destination, callback);
    }

    /// <summary>
    /// Lists the root content of the signed-in user. When no user is known it returns without
    /// invoking the callback at all, unlike the notification and invitation calls.
    /// </summary>
    public void FindUserContent(DownloadStringCompletedEventHandler2 callback)
    {
      if (!IsSignedIn())
        return;
      // Support token on URL:
      const string FIND_START = "{0}/sharing/content/users/{1}?f=json";
      string s = string.Format(FIND_START, AGOLUrl, m_user);
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback);
    }

    /// <summary>
    /// Lists one folder of the signed-in user's content and passes userToken through. It also
    /// returns silently when no user is known.
    /// </summary>
    public void FindUserContentInFolder(string folderId, DownloadStringCompletedEventHandler2 callback, object userToken)
    {
      if (!IsSignedIn())
        return;

      // Support token on URL:
      const string FIND_START = "{0}/sharing/content/users/{1}/{2}?f=json";
      string s = string.Format(FIND_START, AGOLUrl, m_user, folderId);
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback, userToken);
    }

    /// <summary>
    /// Fetches one of the user's items: under the folder when folderId is non-empty, at the root
    /// otherwise. The token= parameter is always appended here, and is empty when none is held. For
    /// example, item i1 in folder f1 gives ".../users/u1/f1/items/i1?f=json&amp;token=...".
    /// </summary>
    public void FindItemDetails(string userItemId, string folderId, DownloadStringCompletedEventHandler2 callback)
    {
      if (!IsSignedIn())
        return;

      // Support token on URL:
      string s = AGOLUrl + "/sharing/content/users/" + m_user;
      if (!string.IsNullOrEmpty(folderId))
        s += "/" + folderId;
      s += "/items/" + userItemId + "?f=json&token=" + m_token;

      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(s), callback);
    }

    /// <summary>
    /// Fetches an item's description by id from the content endpoint, which needs no owner name and
    /// no sign-in check.
    /// </summary>
    public void GetItemDetails(string itemId, DownloadStringCompletedEventHandler2 callback)
    {
      //support token - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/content/items/{1}?f=json";
      string search = string.Format(FIND_START, AGOLUrl, itemId);
      if (!string.IsNullOrEmpty(m_token))
        search += string.Format("&token={0}", m_token);

      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(search), callback);
    }

    /// <summary>
    /// Fetches an item's data resource by id and passes userToken through to the download.
    /// </summary>
    public void GetItemData(string itemId, DownloadStringCompletedEventHandler2 callback, object userToken)
    {
      //support token - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/content/items/{1}/data?f=json";
      string search = string.Format(FIND_START, AGOLUrl, itemId);
      if (!string.IsNullOrEmpty(m_token))
        search += string.Format("&token={0}", m_token);

      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri( search), callback, userToken);
    }

    /// <summary>
    /// Used by the write methods. It is true when a token is held, a client certificate is set or
    /// the scheme is IWA; in the last two cases requests carry a certificate or Windows credentials
    /// in place of a token. It does not check that a user name is known, although several write
    /// URLs include m_user.
    /// </summary>
    public bool SignedIn
    {
      get { return !String.IsNullOrEmpty(m_token) || Certificate != null || AuthenticationScheme == PortalAuthenticationScheme.IWA; }
    }
    /// <summary>
    /// Removes several items from the given groups in one post. Groups and items travel as form
    /// fields, while f and the token travel in the query. When SignedIn is false, the handler
    /// receives an error instead.
    /// </summary>
    public void UnshareItems(string userItemIds, string groups, EventHandler<UnshareItemsEventArgs> callback)
    {
      if (!SignedIn)
      {
        UnshareItemsEventArgs uiea = new UnshareItemsEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }

      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "groups", Value = groups });
      nameValues.Add(new HttpContentItem { Name = "items", Value = userItemIds });

      //If the user is shared with a 'protected' group, then the token is needed Online.
      string s = AGOLUrl + "/sharing/content/users/" + m_user + "/unshareItems?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, new Action<CallState>(FinishedUnshareItems), callback);
    }

    /// <summary>
    /// Parses the unshare reply. As with the other Finished methods, a parse failure yields args
    /// with a null Result and no Error, so handlers check both.
    /// </summary>
    private void FinishedUnshareItems(CallState callstate)
    {
      UnshareItemsResult result = null;

      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<UnshareItemsResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<UnshareItemsEventArgs> handler = callstate.Callback as EventHandler<UnshareItemsEventArgs>;
      UnshareItemsEventArgs uiea = new UnshareItemsEventArgs() { Result = result };
      if (handler != null)
        handler.Invoke(this, uiea);
    }

    /// <summary>
    /// Unshares one item from the given groups. A null or empty folderId targets the root: with
    /// folder f1 the URL is ".../users/u1/f1/items/i1/unshare?f=json", and without it
    /// ".../users/u1/items/i1/unshare?f=json".
    /// </summary>
    public void UnshareItem(string userItemId, string folderId, string groups, EventHandler<UnshareItemEventArgs> callback)
    {
      //folderId may be null for 'root'
      if (!SignedIn)
      {
        UnshareItemEventArgs uiea = new UnshareItemEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }

      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "groups", Value = groups });

      //If the user is shared with a 'protected' group, seems that the token is needed Online, at least for admin.
      string s = AGOLUrl + "/sharing/content/users/" + m_user;
      if (!string.IsNullOrEmpty(folderId))
        s += "/" + folderId;
      s += "/items/" + userItemId + "/unshare?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);

      PostUpdate(s, nameValues, new Action<CallState>(FinishedUnshareItem), callback);
    }

    /// <summary>
    /// Same parsing path as FinishedUnshareItems, into the single-item result type.
    /// </summary>
    private void FinishedUnshareItem(CallState callstate)
    {
      UnshareItemResult result = null;

      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<UnshareItemResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<UnshareItemEventArgs> handler = callstate.Callback as EventHandler<UnshareItemEventArgs>;
      UnshareItemEventArgs uiea = new UnshareItemEventArgs() { Result = result };
      if (handler != null)
        handler.Invoke(this, uiea);
    }

    /// <summary>
    /// Shares one item with everyone, the organization and/or the listed groups. The two flags are
    /// sent as the strings "true" and "false" in the form body, and the folder rule is the same as
    /// in UnshareItem.
    /// </summary>
    public void ShareItem(string userItemId, string folderId, bool makePublic, bool shareWithOrganization, string groups, EventHandler<ShareItemEventArgs> callback)
    {
      if (!SignedIn)
      {
        ShareItemEventArgs siea = new ShareItemEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, siea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "everyone", Value = makePublic ? "true" : "false" });
      nameValues.Add(new HttpContentItem { Name = "account", Value = shareWithOrganization ? "true" : "false" });
      nameValues.Add(new HttpContentItem { Name = "groups", Value = groups });

      //If the user is shared with a 'protected' group, seems that the token is needed Online, at least for admin.
      string s = AGOLUrl + "/sharing/content/users/" + m_user;
      if (!string.IsNullOrEmpty(folderId))
        s += "/" + folderId;
      s += "/items/" + userItemId + "/share?f=json";
      if (!string.IsNullOrEmpty(m_token)) //not included in OMD but an update token must be applied to make this work
        s += string.Format("&token={0}", m_token);
      
      PostUpdate(s, nameValues, new Action<CallState>(FinishedShareItem), callback);
    }

    /// <summary>
    /// Parses the share reply and passes it to the ShareItemEventArgs handler; a null Result means
    /// the body could not be parsed.
    /// </summary>
    private void FinishedShareItem(CallState callstate)
    {
      ShareItemResult result = null;

      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<ShareItemResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<ShareItemEventArgs> handler = callstate.Callback as EventHandler<ShareItemEventArgs>;
      ShareItemEventArgs siea = new ShareItemEventArgs() { Result = result };
      if (handler != null)
        handler.Invoke(this, siea);
    }

    // Download a url stream - only used from Data Types (Custom content Provider)
    public Stream getCachedURLStream(string query, bool needToken)
    {
      // A synchronous, blocking read that starts at attempt 1. The caller owns and must close the
      // returned stream, which is null when both attempts fail.
      return getCachedURLStreamInternal(query, needToken, 1);
    }

    /// <summary>
    /// Builds the address and opens it with a cache policy that serves from the local cache when it
    /// can, wrapping the response in an 8 KB buffer. The first attempt uses the default proxy set
    /// up in the constructor. Any exception triggers exactly one more attempt, whose proxy comes
    /// from InitializeWebProxy.
    /// </summary>
    private Stream getCachedURLStreamInternal(string query, bool needToken, int attempt)
    {
      string qstr = "";
      // An address starting with "http", which also matches "https", is used unchanged with no
      // token; anything else is taken as a path under AGOLUrl. Example:
      // "/sharing/content/items/i1/data" with needToken and a held token gives AGOLUrl plus that
      // path plus "?token=...", so such a path must not carry its own query.
      if (String.Compare(query, 0, "http", 0, 4) == 0)
        qstr = query;
      else
      {
        qstr = AGOLUrl + query;
        if (needToken && !String.IsNullOrEmpty(m_token))
          qstr += "?token=" + m_token;
      }
      try
      {
        WebClient wc = GetWebClient(Certificate, Credentials);
        // On the retry the proxy may be null, which makes this WebClient connect directly, as when
        // the system proxy bypasses the portal.
        if (attempt == 2) 
          wc.Proxy = InitializeWebProxy();
        wc.CachePolicy = new System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.CacheIfAvailable);
        return new BufferedStream(wc.OpenRead(new Uri(qstr)), 8192);
      }
      catch
      {
        // attempt is incremented to 2 before the recursive call, so at most two attempts are made
        // and the second failure returns null.
        if (attempt == 1)
          return getCachedURLStreamInternal(query, needToken, ++attempt);
        return null;
      }
    }

    /// <summary>
    /// Returns the proxy from the ArcGIS proxy settings. It returns null when the system proxy
    /// bypasses either portal URL or no ArcGIS proxy is enabled. Being static, it relies on
    /// _instance, so it can only run after an OnlineSearch has been constructed and its URLs
    /// resolved.
    /// </summary>
    internal static WebProxy InitializeWebProxy()
    {
      //Check Options>Geoprocessing>BypassHostList
      IWebProxy proxy = WebRequest.GetSystemWebProxy();
      // The non-short-circuit | tests both URLs, and a bypass for either one is enough to skip the
      // custom proxy.
      if (proxy != null && (proxy.IsBypassed(new Uri(_instance.m_baseUrl)) |
        proxy.IsBypassed(new Uri(_instance.m_secureUrl))))
        return null;

      WebProxy webproxy = null;

      ESRI.ArcGIS.esriSystem.IProxyServerInfo pinfo = new ESRI.ArcGIS.esriSystem.ProxyServerInfoClass();
      pinfo.ReadProxyServerInfo();
      // A disabled setting or an empty server string leaves webproxy null.
      if (pinfo.Enabled && !String.IsNullOrEmpty(pinfo.ProxyServer))
      {
        string strProxy = pinfo.ProxyServer;
        //strip the "http=" prefix - it can contain more than one address
        if (strProxy.Contains("http="))
        {
          // Keeps only the http entry of a per-protocol list: "http=proxy1:8080;https=proxy2:8443"
          // becomes "proxy1:8080". A plain "proxy1:8080" has no "http=" and is used as it is.
          strProxy = strProxy.Substring(strProxy.IndexOf("http=") + 5);
          if (strProxy.Contains(";"))
            strProxy = strProxy.Substring(0, strProxy.IndexOf(';'));
        }
        webproxy = new WebProxy(strProxy);
        string username = pinfo.UserName;
        string pwd = pinfo.Password;
        // A user name and password from the settings become explicit credentials; if either one is
        // missing, the current Windows credentials are used instead.
        if (!String.IsNullOrEmpty(username) && !String.IsNullOrEmpty(pwd))
          webproxy.Credentials = new NetworkCredential(username, pwd);
        else
          webproxy.Credentials = CredentialCache.DefaultCredentials;
      }

      return webproxy;
    }

    /// <summary>
    /// Deletes one notification by posting to its delete path, with item.Id as the notification id.
    /// When SignedIn is false the handler gets an error; otherwise the result arrives through
    /// FinishedDeleteNotification.
    /// </summary>
    public void DeleteNotification(OnlineUserNotificationItem item, EventHandler<DeleteNotificationEventArgs> callback)
    {
      //{portal root}/sharing/community/users/<user>/notifications/<notificationId>/delete
      //notificationId is required and refers to the id parameter returned by the portal self method. It is the id of the notification to be deleted.
      //If notificationId is not valid or the notification does not exist under the user, the operation will fail.
      if (!SignedIn)
      {
        DeleteNotificationEventArgs uiea = new DeleteNotificationEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });
      string s = AGOLUrl + "/sharing/community/users/" + m_user + "/notifications/" + item.Id + "/delete?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, new Action<CallState>(FinishedDeleteNotification), callback);
    }

    /// <summary>
    /// Parses the delete reply into the result field; an unparsable body leaves it null while Error
    /// stays unset.
    /// </summary>
    private void FinishedDeleteNotification(CallState callstate)
    {
      //assume the result is {success: true} if no error
      DeleteNotificationResult result = null;
      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<DeleteNotificationResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<DeleteNotificationEventArgs> handler = callstate.Callback as EventHandler<DeleteNotificationEventArgs>;
      DeleteNotificationEventArgs ipea = new DeleteNotificationEventArgs() { result = result };
      if (handler != null)
        handler.Invoke(this, ipea);
    }

    /// <summary>
    /// Deletes one of the user's items. The path uses the item's own FolderId, or the root when
    /// that is empty, and the reply comes back through FinishedDeleteItem as an update result.
    /// </summary>
    public void DeleteItem(OnlineUserItem userItem, EventHandler<UpdateItemEventArgs> callback)
    {
      //{portal root}/sharing/content/users/<user>/<folder>/items/<itemId>/delete
      if (!SignedIn)
      {
        UpdateItemEventArgs uiea = new UpdateItemEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });
      string s = AGOLUrl + "/sharing/content/users/" + m_user;
      if (!string.IsNullOrEmpty(userItem.FolderId))
        s += "/" + userItem.FolderId;
      s += "/items/" + userItem.Id + "/delete?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, new Action<CallState>(FinishedDeleteItem), callback);
    }

    /// <summary>
    /// Uses the same UpdateItemEventArgs type as the update calls, so one handler type serves both.
    /// </summary>
    private void FinishedDeleteItem(CallState callstate)
    {
      //assume the result is {"itemId": "itemId", "owner": "owner", "folder": "folderId"} if no error
      UpdateItemResult result = null;
      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<UpdateItemResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }
      EventHandler<UpdateItemEventArgs> handler = callstate.Callback as EventHandler<UpdateItemEventArgs>;
      UpdateItemEventArgs ipea = new UpdateItemEventArgs() { result = result };
      if (handler != null)
        handler.Invoke(this, ipea);
    }

    /// <summary>
    /// Posts the item's editable text fields, taken from userItem's current values, to its update
    /// path. The reply is parsed by FinishedUpdateItemImage, which all three item update calls
    /// share.
    /// </summary>
    public void UpdateItem(OnlineUserItem userItem, EventHandler<UpdateItemEventArgs> callback)
    {
      //{portal root}/sharing/content/users/<user>/items/<itemId>/update
      if (!SignedIn)
      {
        UpdateItemEventArgs uiea = new UpdateItemEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }

      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "title", Value = userItem.Title });
      nameValues.Add(new HttpContentItem { Name = "tags", Value = userItem.TagList });
      nameValues.Add(new HttpContentItem { Name = "description", Value = userItem.Description });
      nameValues.Add(new HttpContentItem { Name = "snippet", Value = userItem.Snippet });
      nameValues.Add(new HttpContentItem { Name = "accessInformation", Value = userItem.AccessInformation });
      nameValues.Add(new HttpContentItem { Name = "licenseInfo", Value = userItem.LicenseInfo });
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      string s = AGOLUrl + "/sharing/content/users/" + m_user;
      if (!string.IsNullOrEmpty(userItem.FolderId))
        s += "/" + userItem.FolderId;
      s += "/items/" + userItem.Id + "/update?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, new Action<CallState>(FinishedUpdateItemImage), callback);
    }

    /// <summary>
    /// Uploads a new thumbnail as a multipart file part named thumbnail, with the image/x-png type
    /// and the given file name, to the item's update path.
    /// </summary>
    public void UpdateItemImage(OnlineUserItem userItem, string filename, Stream newThumbnail, EventHandler<UpdateItemEventArgs> callback)
    {
      // check if signed in (if not - can't do anything)
      if (!SignedIn)
      {
        UpdateItemEventArgs uiea = new UpdateItemEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }

      // post the image (thumbnail) - update the item to use the specifed thumbnail name
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "thumbnail", Type = "image/x-png", Filename = filename, Value = newThumbnail });
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      string s = AGOLUrl + "/sharing/content/users/" + m_user;
      if (!string.IsNullOrEmpty(userItem.FolderId))
        s += "/" + userItem.FolderId;
      s += "/items/" + userItem.Id + "/update?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, new Action<CallState>(FinishedUpdateItemImage), callback);
    }

    /// <summary>
    /// Replaces an item's package by posting to addItem with overwrite set to true. It re-sends the
    /// package as a zip file part together with the item's name, type and descriptive fields. It
    /// targets the user's folder when FolderId is set, and the reply is parsed like an update.
    /// </summary>
    public void UpdateItemPackage(OnlineUserItem userItem, string filename, Stream newPackage, EventHandler<UpdateItemEventArgs> callback)
    {
      // check if signed in (if not - can't do anything)
      if (!SignedIn)
      {
        UpdateItemEventArgs uiea = new UpdateItemEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }

      // post the package - update the item to use specified package name
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "file", Type = "application/x-zip-compressed", Filename = filename, Value = newPackage });
      nameValues.Add(new HttpContentItem { Name = "overwrite", Value = "true" });
      nameValues.Add(new HttpContentItem { Name = "name", Value = userItem.Name });
      nameValues.Add(new HttpContentItem { Name = "title", Value = userItem.Title });
      nameValues.Add(new HttpContentItem { Name = "tags", Value = userItem.TagList });
      nameValues.Add(new HttpContentItem { Name = "type", Value = userItem.Type });
      nameValues.Add(new HttpContentItem { Name = "typeKeywords", Value = userItem.TypeKeywordsList });
      nameValues.Add(new HttpContentItem { Name = "description", Value = userItem.Description });
      nameValues.Add(new HttpContentItem { Name = "snippet", Value = userItem.Snippet });
      nameValues.Add(new HttpContentItem { Name = "accessInformation", Value = userItem.AccessInformation });
      nameValues.Add(new HttpContentItem { Name = "licenseInfo", Value = userItem.LicenseInfo });
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      string s = AGOLUrl + "/sharing/content/users/" + m_user;
      if (!string.IsNullOrEmpty(userItem.FolderId))
        s += "/" + userItem.FolderId;
      s += "/addItem?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, new Action<CallState>(FinishedUpdateItemImage), callback);
    }

    /// <summary>
    /// Queries related items, with the relationship type and direction inserted into the query
    /// string as given. For example, item i1, type T and direction "forward" give
    /// ".../items/i1/relatedItems?relationshipType=T&amp;direction=forward&amp;f=json".
    /// </summary>
    public void GetRelatedItems(string itemId, string relationshipType, string direction, DownloadStringCompletedEventHandler2 callback)
    {
      //support token - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/content/items/{1}/relatedItems?relationshipType={2}&direction={3}&f=json";
      string search = string.Format(FIND_START, AGOLUrl, itemId, relationshipType, direction);
      if (!string.IsNullOrEmpty(m_token))
        search += string.Format("&token={0}", m_token);

      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(search), callback);
    }

    /// <summary>
    /// The write path shared by every post in this class. It creates an HttpWebRequest, sends the
    /// items as multipart form data through PostMultiPartAsync, and reads the whole body as text in
    /// the completion callback. The body and the caller's handler go into a CallState, and
    /// FinishUpdate is queued with it on the dispatcher, so parsers and handlers run on the
    /// dispatcher thread. A null FinishUpdate, as in RateItem, discards the reply.
    /// </summary>
    private void PostUpdate(string url, List<HttpContentItem> items, System.Delegate FinishUpdate, object callback)
    {
      // Create the HTTP request
      HttpWebRequest request = (HttpWebRequest)WebRequest.Create(new Uri(url));
      // Each post sends the referer that came with the token, matching the header set on WebClient
      // reads.
      request.Referer = m_referer;

      // post the request
      try
      {
        // The certificate and an IWA flag go to PostMultiPartAsync as its last two arguments. If
        // starting the post throws, the empty outer catch swallows the exception, and neither the
        // finisher nor the handler is ever called.
        request.PostMultiPartAsync(items, (asyncResult) =>
        {
          // Runs on the thread that completes the request. EndGetResponse throws a WebException
          // for HTTP error statuses, which the catch below handles.
          try
          {
            // The request has completed, process the response
            HttpWebResponse httpResponse = (HttpWebResponse)request.EndGetResponse(asyncResult);

            // Read the entire response body into a string.
            string result = new StreamReader(httpResponse.GetResponseStream()).ReadToEnd();

            // Invoke the delegate to handle the response on the UI thread
            CallState callstate = new CallState();
            // The handler is stored as a plain object; each Finished method casts it back to the
            // event handler type it expects.
            callstate.Callback = callback;
            callstate.Data = result;
            // BeginInvoke queues the finisher and returns at once, so the response is closed
            // below, possibly before the finisher runs; the body has already been read into a
            // string.
            if (FinishUpdate != null)
              _dispatcher.BeginInvoke(FinishUpdate, callstate);
            httpResponse.Close();
          }
          catch (WebException ex)
          {
            // A 407 from the default proxy triggers one retry through the proxy configured in the
            // ArcGIS options. Any other WebException reaches the handler as a failed result.
            if (ex.Response is HttpWebResponse && ((HttpWebResponse)ex.Response).StatusCode == HttpStatusCode.ProxyAuthenticationRequired)
            {
              //Try again this time using the proxy
              HttpWebRequest newRequest = (HttpWebRequest)HttpWebRequest.Create(new Uri(url));
              // The retry uses the proxy from InitializeWebProxy, where null means no proxy. A
              // second failure of any status is not retried.
              newRequest.Proxy = InitializeWebProxy();
              newRequest.Referer = m_referer;
              newRequest.PostMultiPartAsync(items, (asyncResult2) =>
              {
                // The request has completed, process the response
                HttpWebResponse httpResponse;
                try
                {
                  httpResponse = (HttpWebResponse)newRequest.EndGetResponse(asyncResult2);
                }
                catch (WebException ex2)
                {
                  // A failed retry is reported the same way as a first failure, through the
                  // synthetic error body.
                  FinishFailedUpdate(ex2, FinishUpdate, callback);
                  return;
                }

                // Read the entire response body into a string.
                string result = new StreamReader(httpResponse.GetResponseStream()).ReadToEnd();

                // Invoke the delegate to handle the response on the UI thread
                CallState callstate = new CallState();
                callstate.Callback = callback;
                callstate.Data = result;
                if (FinishUpdate != null)
                  _dispatcher.BeginInvoke(FinishUpdate, callstate);
                httpResponse.Close();
              }, this.Certificate, this.AuthenticationScheme == PortalAuthenticationScheme.IWA);
            }
            else
              FinishFailedUpdate(ex, FinishUpdate, callback);
          }
        }, this.Certificate, this.AuthenticationScheme == PortalAuthenticationScheme.IWA);
      }
      catch { }
    }

    /// <summary>
    /// Hands a failed post to FinishUpdate as the portal's error form, {"error": {"code", "message"}},
    /// so the caller's handler gets a result that is not a success.
    /// </summary>
    private void FinishFailedUpdate(WebException ex, System.Delegate FinishUpdate, object callback)
    {
      HttpWebResponse failed = ex.Response as HttpWebResponse;
      CallState callstate = new CallState();
      callstate.Callback = callback;
      // Example: a 404 produces {"error":{"code":404,"message":"..."}} with the exception's
      // message. An exception that carries no HTTP response, such as a failure to reach the host,
      // produces code 0.
      callstate.Data = new JavaScriptSerializer().Serialize(new { error = new { code = failed != null ? (int)failed.StatusCode : 0, message = ex.Message } });
      if (FinishUpdate != null)
        _dispatcher.BeginInvoke(FinishUpdate, callstate);
    }

    /// <summary>
    /// Finisher shared by UpdateItem, UpdateItemImage and UpdateItemPackage. It parses into the
    /// same UpdateItemResult type that delete replies use; a parse failure leaves result null and
    /// is only traced.
    /// </summary>
    private void FinishedUpdateItemImage(CallState callstate)
    {
      //arcgis.com -> {"success": true, "itemId": "...", "owner": "...", "folder": "..."}
      //portal: provide many more "template" attributes
      UpdateItemResult result = null;

      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<UpdateItemResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<UpdateItemEventArgs> handler = callstate.Callback as EventHandler<UpdateItemEventArgs>;
      UpdateItemEventArgs ipea = new UpdateItemEventArgs() { result = result };
      if (handler != null)
        handler.Invoke(this, ipea);
    }

    /// <summary>
    /// Joins a group by posting to its join path; OnlineSearch_GroupOpCompleted parses the reply
    /// into a GroupOpResult.
    /// </summary>
    public void JoinGroup(string groupId, EventHandler<GroupOpEventArgs> callback)
    {
      if (!SignedIn)
      {
        GroupOpEventArgs uiea = new GroupOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      string s = AGOLUrl + "/sharing/community/groups/" + groupId + "/join?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);

      PostUpdate(s, nameValues, new Action<CallState>(OnlineSearch_GroupOpCompleted), callback);
    }

    /// <summary>
    /// Shared finisher for join, leave, delete and invite. Handlers receive the parsed
    /// GroupOpResult, or null when the body could not be parsed.
    /// </summary>
    private void OnlineSearch_GroupOpCompleted(CallState callstate)
    {
      GroupOpResult result = null;


      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<GroupOpResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<GroupOpEventArgs> handler = callstate.Callback as EventHandler<GroupOpEventArgs>;
      GroupOpEventArgs goea = new GroupOpEventArgs() { result = result };
      if (handler != null)
        handler.Invoke(this, goea);
    }

    /// <summary>
    /// Leaves a group; same post and finisher as JoinGroup, with the leave path.
    /// </summary>
    public void LeaveGroup(string groupId, EventHandler<GroupOpEventArgs> callback)
    {
      if (!SignedIn)
      {
        GroupOpEventArgs uiea = new GroupOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      string s = AGOLUrl + "/sharing/community/groups/" + groupId + "/leave?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);

      PostUpdate(s, nameValues, new Action<CallState>(OnlineSearch_GroupOpCompleted), callback);
    }

    /// <summary>
    /// Deletes a group by id, through the same post and finisher as JoinGroup.
    /// </summary>
    public void DeleteGroup(string groupId, EventHandler<GroupOpEventArgs> callback)
    {
      if (!SignedIn)
      {
        GroupOpEventArgs uiea = new GroupOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      string s = AGOLUrl + "/sharing/community/groups/" + groupId + "/delete?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);

      PostUpdate(s, nameValues, new Action<CallState>(OnlineSearch_GroupOpCompleted), callback);
    }

    /// <summary>
    /// Invites the users named in users, sent unchanged as a single form field, to the group.
    /// </summary>
    public void InviteToGroup(string groupId, string users, EventHandler<GroupOpEventArgs> callback)
    {
      if (!SignedIn)
      {
        GroupOpEventArgs uiea = new GroupOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "users", Value = users });
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      string s = AGOLUrl + "/sharing/community/groups/" + groupId + "/invite?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);

      PostUpdate(s, nameValues, new Action<CallState>(OnlineSearch_GroupOpCompleted), callback);
    }

    /// <summary>
    /// Creates a public group that is not invitation-only; view-only is the only flag the caller
    /// chooses. contact is sent as the phone field and summary as snippet, and the thumbnail stream
    /// is uploaded as an image/x-png file part. No f field goes in the body; the query carries
    /// f=json.
    /// </summary>
    public void NewGroup(string title, string summary, string contact, string tags, string filename, Stream newThumbnail, bool isViewOnly, EventHandler<NewGroupEventArgs> callback)
    {
      if (!SignedIn)
      {
        NewGroupEventArgs uiea = new NewGroupEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "title", Value = title });
      nameValues.Add(new HttpContentItem { Name = "snippet", Value = summary });
      nameValues.Add(new HttpContentItem { Name = "tags", Value = tags });
      nameValues.Add(new HttpContentItem { Name = "phone", Value = contact });
      // The two flags are passed as bool objects here, whereas UpdateGroup sends the strings
      // "true" and "false"; PostMultiPartAsync decides how each value is written out.
      nameValues.Add(new HttpContentItem { Name = "isInvitationOnly", Value = false });
      nameValues.Add(new HttpContentItem { Name = "isViewOnly", Value = isViewOnly });
      nameValues.Add(new HttpContentItem { Name = "access", Value = "public" }); //public|org|private
      nameValues.Add(new HttpContentItem { Name = "thumbnail", Type = "image/x-png", Filename = filename, Value = newThumbnail });

      string s = AGOLUrl + "/sharing/community/createGroup?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);

      PostUpdate(s, nameValues, new Action<CallState>(FinishedNewGroup), callback);
    }

    /// <summary>
    /// Unwraps the reply: the created group goes to result and any portal error to OnlineError. A
    /// rejected request therefore shows in OnlineError, while a parse failure leaves both null.
    /// </summary>
    private void FinishedNewGroup(CallState callstate)
    {
      NewGroupResult result = null;


      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<NewGroupResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<NewGroupEventArgs> handler = callstate.Callback as EventHandler<NewGroupEventArgs>;
      NewGroupEventArgs ngea = new NewGroupEventArgs() { result = result != null ? result.Group : null, OnlineError = result != null ? result.Error : null };//throw error back to caller
      if (handler != null)
        handler.Invoke(this, ngea);
    }

    /// <summary>
    /// Posts the group's editable settings, with every flag written as the string "true" or
    /// "false"; the reply goes through FinishedUpdateGroup.
    /// </summary>
    public void UpdateGroup(OnlineSearchGroupItem groupItem, EventHandler<GroupOpEventArgs> callback)
    {
      if (!SignedIn)
      {
        GroupOpEventArgs uiea = new GroupOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }

      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "title", Value = groupItem.Title });
      nameValues.Add(new HttpContentItem { Name = "access", Value = groupItem.Access });
      nameValues.Add(new HttpContentItem { Name = "isPublic", Value = groupItem.IsPublic ? "true" : "false" });
      nameValues.Add(new HttpContentItem { Name = "isInvitationOnly", Value = groupItem.IsInvitationOnly ? "true" : "false" });
      nameValues.Add(new HttpContentItem { Name = "description", Value = groupItem.Description });
      nameValues.Add(new HttpContentItem { Name = "snippet", Value = groupItem.Snippet });
      nameValues.Add(new HttpContentItem { Name = "tags", Value = groupItem.TagList });
      nameValues.Add(new HttpContentItem { Name = "phone", Value = groupItem.Phone });
      nameValues.Add(new HttpContentItem { Name = "isViewOnly", Value = groupItem.IsViewOnly ? "true" : "false" });

      string s = AGOLUrl + "/sharing/community/groups/" + groupItem.Id + "/update?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);

      PostUpdate(s, nameValues, new Action<CallState>(FinishedUpdateGroup), callback);
    }

    /// <summary>
    /// Uploads only a new group thumbnail to the same update path as UpdateGroup, with no other
    /// group fields in the post.
    /// </summary>
    public void UpdateGroupImage(OnlineSearchGroupItem groupItem, string filename, Stream newThumbnail, EventHandler<GroupOpEventArgs> callback)
    {
      // check if signed in (if not - can't do anything)
      if (!SignedIn)
      {
        GroupOpEventArgs uiea = new GroupOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }

      // post the image (thumbnail) - update the group to use the specifed thumbnail name
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "thumbnail", Type = "image/x-png", Filename = filename, Value = newThumbnail });
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      string s = AGOLUrl + "/sharing/community/groups/" + groupItem.Id + "/update?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);

      PostUpdate(s, nameValues, new Action<CallState>(FinishedUpdateGroup), callback);
    }

    /// <summary>
    /// Same parsing as OnlineSearch_GroupOpCompleted; both group update calls use it.
    /// </summary>
    private void FinishedUpdateGroup(CallState callstate)
    {
      GroupOpResult result = null;

      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<GroupOpResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<GroupOpEventArgs> handler = callstate.Callback as EventHandler<GroupOpEventArgs>;
      GroupOpEventArgs goea = new GroupOpEventArgs() { result = result };
      if (handler != null)
        handler.Invoke(this, goea);
    }

    /// <summary>
    /// Removes the listed users from a group. OnlineSearch_RemoveGroupMember_Completed judges the
    /// reply and reduces it to a success flag.
    /// </summary>
    public void RemoveGroupMember(string groupId, string users, EventHandler<GroupOpEventArgs> callback)
    {
      if (!SignedIn)
      {
        GroupOpEventArgs uiea = new GroupOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "users", Value = users });
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });

      string s = AGOLUrl + "/sharing/community/groups/" + groupId + "/removeUsers?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);

      PostUpdate(s, nameValues, new Action<CallState>(OnlineSearch_RemoveGroupMember_Completed), callback);
    }

    /// <summary>
    /// Success is reported for any response but the portal's error form. The deserialize only logs
    /// when the body is not an object, such as a list of user names.
    /// </summary>
    private void OnlineSearch_RemoveGroupMember_Completed(CallState callstate)
    {
      //positive result does not have statuses, it yields: result = ["username1", "username2"]
      GroupOpResult result = null;
      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<GroupOpResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<GroupOpEventArgs> handler = callstate.Callback as EventHandler<GroupOpEventArgs>;
      // Trace: a body ["u1","u2"] fails to parse, so result stays null and Success is true. A body
      // {"error":{"code":403,...}} parses with Error set, so Success is false.
      GroupOpEventArgs goea = new GroupOpEventArgs() { result = new GroupOpResult { Success = result == null || result.Error == null } };
      if (handler != null)
        handler.Invoke(this, goea);
    }

    /// <summary>
    /// Posts a rating with no finisher and no handler, so the reply, success or failure, is
    /// discarded and the caller is never told. When SignedIn is false the method simply returns.
    /// </summary>
    public void RateItem(string itemId, float rating)
    {
      if (!SignedIn)
        return;
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "rating", Value = rating });// 0 - 5
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });
      string s = AGOLUrl + "/sharing/content/items/" + itemId + "/addRating?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, null, null);
    }

    /// <summary>
    /// Reads an item's comments with no sign-in check, adding the token when one is held.
    /// </summary>
    public void FindItemComments(string itemId, DownloadStringCompletedEventHandler2 callback)
    {
      //support token - AGO supports the token on the URL which is easier
      const string FIND_START = "{0}/sharing/content/items/{1}/comments?f=json";
      string search = string.Format(FIND_START, AGOLUrl, itemId);
      if (!string.IsNullOrEmpty(m_token))
        search += string.Format("&token={0}", m_token);

      WebClient wc = GetWebClient(Certificate, Credentials);
      wc.DownloadStringAsync2(new Uri(search), callback);
    }

    /// <summary>
    /// Adds a comment to an item. Unlike UpdateComment, the body has no f field, leaving f=json to
    /// the query.
    /// </summary>
    public void AddComment(string itemId, string comment, EventHandler<CommentOpEventArgs> callback)
    {
      if (!SignedIn)
      {
        CommentOpEventArgs uiea = new CommentOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "comment", Value = comment });
      string s = AGOLUrl + "/sharing/content/items/" + itemId + "/addComment?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, new Action<CallState>(CommentOpCompleted), callback);
    }

    /// <summary>
    /// Replaces the text of the comment identified by commentId on the item.
    /// </summary>
    public void UpdateComment(string itemId, string commentId, string comment, EventHandler<CommentOpEventArgs> callback)
    {
      if (!SignedIn)
      {
        CommentOpEventArgs uiea = new CommentOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "comment", Value = comment });
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });
      string s = AGOLUrl + "/sharing/content/items/" + itemId + "/comments/" + commentId + "/update?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, new Action<CallState>(CommentOpCompleted), callback);
    }

    /// <summary>
    /// Deletes one comment; all three comment calls report through CommentOpCompleted.
    /// </summary>
    public void DeleteComment(string itemId, string commentId, EventHandler<CommentOpEventArgs> callback)
    {
      if (!SignedIn)
      {
        CommentOpEventArgs uiea = new CommentOpEventArgs { Error = new Exception("Access denied.  Not logged in.") };
        if (callback != null)
          callback.Invoke(this, uiea);
        return;
      }
      List<HttpContentItem> nameValues = new List<HttpContentItem>();
      nameValues.Add(new HttpContentItem { Name = "f", Value = "json" });
      string s = AGOLUrl + "/sharing/content/items/" + itemId + "/comments/" + commentId + "/delete?f=json";
      if (!string.IsNullOrEmpty(m_token))
        s += string.Format("&token={0}", m_token);
      PostUpdate(s, nameValues, new Action<CallState>(CommentOpCompleted), callback);
    }

    /// <summary>
    /// Parses the reply into a CommentOpResult for the CommentOpEventArgs handler; a parse failure
    /// leaves result null and sets no Error.
    /// </summary>
    private void CommentOpCompleted(CallState callstate)
    {
      CommentOpResult result = null;
      try
      {
        JavaScriptSerializer ser = new JavaScriptSerializer();
        result = ser.Deserialize<CommentOpResult>((string)callstate.Data);
      }
      catch (Exception ex)
      {
        System.Diagnostics.Trace.WriteLine(ex.Message);
      }

      EventHandler<CommentOpEventArgs> handler = callstate.Callback as EventHandler<CommentOpEventArgs>;
      CommentOpEventArgs coea = new CommentOpEventArgs() { result = result };
      if (handler != null)
        handler.Invoke(this, coea);
    }
    #endregion

    #region interop
    /// <summary>
    /// COM interface queried on the sign-on object in InitialSignIn to read the authentication
    /// scheme. It derives from IUnknown, so the GUID must match the COM interface and the member
    /// order must follow its vtable; adding or reordering members would call the wrong slot.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    [System.Runtime.InteropServices.Guid("28B1801A-B516-48d7-B967-54402438462A")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
    internal interface IAGOPortalEx
    {
      /// <summary>
      /// Returns the scheme as an int, which InitialSignIn casts to PortalAuthenticationScheme.
      /// </summary>
      int AuthenticationScheme();
    }
    #endregion
  }
}
