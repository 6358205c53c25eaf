/*
 * Static helpers for the map center UI. They walk the WPF visual tree, set the system wait cursor
 * and strip window style bits through user32 calls, build bitmaps from streams, find elements or
 * hyperlinks around a RichTextBox caret, read XML attributes with defaults, and match the thread
 * cultures to the ArcGIS locale. Requests to add or open an item are packed into an event-args
 * object and handed to the callback held by MapCenterEnvironment; that handler writes the result
 * back. A nested WebClient subclass turns off automatic redirects and follows them itself. It
 * copies Set-Cookie headers into one cookie container that all its instances share, so cookies
 * carry over across requests and redirect hops.
 */
using System;
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Net;
using System.Runtime.InteropServices;
using System.Security.Cryptography.X509Certificates;
using System.Threading;
using System.Web;
using System.Windows;
using System.Windows.Controls;
using System.Windows.Documents;
using System.Windows.Interop;
using System.Windows.Media;
using System.Windows.Media.Imaging;
using System.Net.Cache;

namespace ESRI.ArcGIS.MapCenter
{
    class Utilities
    {
        #region Modify the cursor at application-level
        /// <summary>
        /// This id is passed to LoadCursor with a null instance handle, which selects a predefined
        /// system cursor rather than one from a module.
        /// </summary>
        private const uint IDC_WAIT = 32514;
        /// <summary>
        /// GWL_STYLE selects the window style word for GetWindowLong and SetWindowLong; the two WS_
        /// masks are the style bits that HideMinimizeAndMaximizeButtons clears.
        /// </summary>
        private const int GWL_STYLE = -16;
        private const int WS_MAXIMIZEBOX = 0x10000;
        private const int WS_MINIMIZEBOX = 0x20000;

        [DllImport("user32.dll")]
        static extern bool SetCursor(IntPtr hcur);

        [DllImport("user32.dll")]
        static extern IntPtr LoadCursor(IntPtr hcur, uint id);

        [DllImport("user32.dll")]
        internal static extern int SetWindowLong(IntPtr hwnd, int index, int value);

        [DllImport("user32.dll")]
        internal static extern int GetWindowLong(IntPtr hwnd, int index);

        /// <summary>
        /// Climbs one parent at a time and returns the first ancestor that is a T; the item itself
        /// is never tested. At the root, GetParent yields null, the type test fails, and the next
        /// call returns null on its null check.
        /// </summary>
        public static T GetParentOfType<T>(DependencyObject item) where T : class
        {
            if (item == null)
                return null;
            DependencyObject parent = VisualTreeHelper.GetParent(item);
            if (typeof(T).IsInstanceOfType(parent))
                return parent as T;
            return GetParentOfType<T>(parent);
        }
        
        public static void ShowWaitCursor()
        {
            SetCursor(LoadCursor(IntPtr.Zero, IDC_WAIT));
        }
        #endregion

        #region Locale Helper

        /// <summary>
        /// Both wrapper overloads unpack their fields and pass the wrapper itself as userToken, so
        /// the handler can reach the source object.
        /// </summary>
        public static bool AddArcGISOnlineItemToDesktopApp(OnlineUserItem item)
        {
            return AddArcGISOnlineItemToDesktopApp(item.Item, item.Type, item.ItemType, item.Guid, item.Id, item);
        }

        public static bool AddArcGISOnlineItemToDesktopApp(OnlineSearchItem item)
        {
            return AddArcGISOnlineItemToDesktopApp(item.Item, item.Type, item.ItemType, item.Guid, item.Id, item);
        }

        /// <summary>
        /// Invoke runs the handler synchronously, so args.result is read only after the handler
        /// returns. AddOrOpenItemCallback must be assigned before any of these overloads is called.
        /// </summary>
        public static bool AddArcGISOnlineItemToDesktopApp(string item, string type, string itemType, string guid, string id, object userToken)
        {
            //call into the desktop app to add the ArcGIS Online item to layers or open as a map
            AddOrOpenItemEventArgs args = new AddOrOpenItemEventArgs();
            args.item = item;
            args.type = type;
            args.itemType = itemType;
            args.guid = guid;
            args.id = id;
            args.userToken = userToken;
            MapCenterEnvironment.AddOrOpenItemCallback.Invoke(null, args);

            return args.result;
        }

        #endregion

        #region Commons
        /// <summary>
        /// With CacheOption OnLoad, the whole stream is decoded during EndInit, so the caller may
        /// close the stream afterwards. The image is frozen only when it is not still downloading,
        /// because a downloading bitmap cannot be frozen. Any decode failure is traced and returns
        /// null, so callers must check for null.
        /// </summary>
        public static BitmapImage createBitmap(Stream stream)
        {
            try
            {
                BitmapImage bmpImage = new BitmapImage();
                bmpImage.BeginInit();
                bmpImage.StreamSource = stream;
                bmpImage.CacheOption = BitmapCacheOption.OnLoad;
                bmpImage.CreateOptions = BitmapCreateOptions.None;
                //HTTP Cache.
                bmpImage.UriCachePolicy = new System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.CacheIfAvailable);
                bmpImage.EndInit();
                if (!bmpImage.IsDownloading)
                    bmpImage.Freeze();

                return bmpImage;
            }
            catch (Exception ex)
            {
                Trace.WriteLine(ex.Message);
                return null;
            }
        }

        /// <summary>
        /// Returns the first UI element of type T hosted in an InlineUIContainer near the selection
        /// start, or null if there is none. The paragraph branch needs the container's exact type
        /// to be InlineUIContainer. The sibling branch accepts any InlineUIContainer.
        /// </summary>
        public static T FindType<T>(RichTextBox rtb) where T : class
        {
            object foundItem = null;
            //Search if we have a para with inline container
            Paragraph para = rtb.Selection.Start.Parent as Paragraph;
            if (para != null && para.Inlines != null)
            {
                foreach (Inline run in para.Inlines)
                {
                    if (run.GetType() == typeof(InlineUIContainer))
                    {
                        InlineUIContainer iuic = (InlineUIContainer)run;
                        if (typeof(T).IsInstanceOfType(iuic.Child))
                        {
                            foundItem = iuic.Child;
                            break;
                        }
                    }
                }
            }
            else
            {
                //Search if we have sibling Type.
                Inline currentInline = rtb.Selection.Start.Parent as Inline;
                // The sibling search runs only when the current inline has a following inline. It
                // then scans every sibling, including earlier ones. An inline that is last among
                // its siblings returns null.
                if (currentInline != null && currentInline.NextInline != null)
                {
                    foreach (Inline run in currentInline.SiblingInlines)
                    {
                        InlineUIContainer iuic = run as InlineUIContainer;
                        if (iuic != null && typeof(T).IsInstanceOfType(iuic.Child))
                        {
                            foundItem = iuic.Child;
                            break;
                        }
                    }
                }
            }

            return foundItem as T;
        }

        /// <summary>
        /// Climbs from the caret's inline through the parent inlines. It stops at the first
        /// Hyperlink, or returns null once a parent is not an Inline, such as a Paragraph.
        /// </summary>
        public static Hyperlink FindHyperlink(RichTextBox rtb)
        {
            Inline inline = rtb.CaretPosition.Parent as Inline;
            while (inline != null)
            {
                if (inline is Hyperlink)
                    break;
                else
                    inline = inline.Parent as Inline;
            }

            return inline as Hyperlink;
        }

        /// <summary>
        /// The type is lowercased with the current culture and compared ordinally, so ValidTypes
        /// entries must be lowercase to match. For example, "Web Map" becomes "web map".
        /// </summary>
        public static bool IsValidItem(string type)
        {
            if(string.IsNullOrEmpty(type))
                return false;

            string typeLower = type.ToLower();
            foreach (string validType in MapCenterEnvironment.ValidTypes)
            {
                if(typeLower.Equals(validType))
                    return true;
            }
            return false;
        }
        
        /// <summary>
        /// Attributes is null for non-element nodes, so xmlNode must be an element.
        /// </summary>
        public static string GetAttributeValue(System.Xml.XmlNode xmlNode, string attrName, string defaultValue)
        {
            System.Xml.XmlNode attrItem = xmlNode.Attributes.GetNamedItem(attrName);
            if (attrItem != null)
                return attrItem.Value;
            return defaultValue;
        }

        /// <summary>
        /// TryParse sets result to false when parsing fails. An attribute that is present but
        /// unparsable therefore yields false, not defaultValue: with "yes" and a default of true,
        /// the result is false. A missing attribute keeps the default.
        /// </summary>
        public static bool GetAttributeValue(System.Xml.XmlNode xmlNode, string attrName, bool defaultValue)
        {
            bool result = defaultValue;
            System.Xml.XmlNode attrItem = xmlNode.Attributes.GetNamedItem(attrName);
            if (attrItem != null)
                bool.TryParse(attrItem.Value, out result);
            return result;
        }

        /// <summary>
        /// WindowInteropHelper.Handle is zero until the window's HWND exists, so call this from
        /// SourceInitialized or later. The masks clear only the two bits: value &amp; ~0x10000
        /// &amp; ~0x20000 leaves every other style bit unchanged.
        /// </summary>
        public static void HideMinimizeAndMaximizeButtons(Window window)
        {
            IntPtr hwnd = new WindowInteropHelper(window).Handle;
            long value = GetWindowLong(hwnd, GWL_STYLE);
            SetWindowLong(hwnd, GWL_STYLE, (int)(value & ~WS_MAXIMIZEBOX & ~WS_MINIMIZEBOX));
        }

        /// <summary>
        /// Applies the ArcGIS locale through the COM object, then replaces the current thread's
        /// CultureInfo and UICulture only when their LCIDs differ. This affects the calling thread
        /// only. Errors are shown in a message box and not rethrown, so the caller continues with
        /// the existing cultures.
        /// </summary>
        public static void SetArcGISLocale()
        {
            try
            {
                //Set the desired locale in this application to match that of the current ArcGIS application's locale.
                ESRI.ArcGIS.esriSystem.IArcGISLocale arcGISLocale = new ESRI.ArcGIS.esriSystem.ArcGISLocaleClass();
                arcGISLocale.SetThreadLocale();
                arcGISLocale.SetLocale();

                if (System.Threading.Thread.CurrentThread.CurrentCulture.LCID != arcGISLocale.Locale)
                    System.Threading.Thread.CurrentThread.CurrentCulture = new System.Globalization.CultureInfo(arcGISLocale.Locale);
                if (System.Threading.Thread.CurrentThread.CurrentUICulture.LCID != arcGISLocale.UILocale)
                    System.Threading.Thread.CurrentThread.CurrentUICulture = new System.Globalization.CultureInfo(arcGISLocale.UILocale);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, ex.Source, MessageBoxButton.OK, MessageBoxImage.Exclamation);
            }
        }
        #endregion

        /// <summary>
        /// WebClient that asks for gzip or deflate responses, attaches an optional client
        /// certificate, follows redirects by hand, and stores selected cookies in a container
        /// shared by all instances.
        /// </summary>
        internal class CompressResponseWebClient : WebClient
        {
            /// <summary>
            /// Because this container is static, cookies stored by one client are sent by every
            /// later client in the process.
            /// </summary>
            static CookieContainer cookie_container = new CookieContainer();

            /// <summary>
            /// Defaults to 50 in the constructor.
            /// </summary>
            public int MaximumAutomaticRedirectionAttempts { get; set; }
            public X509Certificate ClientCertificate { get; set; }
            
            /// <summary>
            /// Turned on by an https request or by any redirect in the async overload, and never
            /// turned off. Once it is on, cookies of the final response are also read.
            /// </summary>
            private bool PerformManualCookieMgmt { get; set; }
            /// <summary>
            /// Set from the first request's authority and kept for the life of the instance.
            /// ReadCookies stores a cookie only when its Domain attribute equals this value.
            /// </summary>
            private string RequestDomain { get; set; }

            public CompressResponseWebClient() : base()
            {
                CachePolicy = new RequestCachePolicy(RequestCacheLevel.Default);
                MaximumAutomaticRedirectionAttempts = 50;
                PerformManualCookieMgmt = false;
            }
            
            private string GetDomain(string url)
            {
                string[] parts = url.Split('.');
                if (parts.Length > 2)
                    return "." + parts[parts.Length - 2] + "." + parts[parts.Length - 1];
                else
                    return url;
            }

            /// <summary>
            /// The base client calls this for the first request, and both redirect loops call it
            /// for every hop. The HttpWebRequest casts require http or https addresses.
            /// </summary>
            protected override WebRequest GetWebRequest(Uri address)
            {
                if (RequestDomain == null || RequestDomain.Length == 0)
                {
                    RequestDomain = GetDomain(address.Authority);
                }

                // let the base WebClient do all of the magic
                WebRequest request = base.GetWebRequest(address);

                // now set the AutomaticDecompression property
                // only works in .NET 4.0 or greater
                ((HttpWebRequest)request).AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;

                if (ClientCertificate != null)
                {
                    ((HttpWebRequest)request).ClientCertificates.Add(ClientCertificate);
                }

                if (Credentials != null)
                {
                    ((HttpWebRequest)request).Credentials = Credentials;
                }

                // The shared container is attached only when the request has none of its own.
                if (cookie_container != null && ((HttpWebRequest)request).CookieContainer == null)
                {
                    ((HttpWebRequest)request).CookieContainer = cookie_container;
                }

                ((HttpWebRequest)request).AllowAutoRedirect = false;

                // The scheme comparison ignores case.
                if (String.Compare(address.Scheme, "https", true) == 0)
                {
                    PerformManualCookieMgmt = true;
                }

                return request;

            }

            protected override WebResponse GetWebResponse(WebRequest request, IAsyncResult result)
            {
                WebResponse response = base.GetWebResponse(request, result);
                HttpWebResponse http_response = response as HttpWebResponse;
                int count = 0;
                // Each redirect (301, 302, 303, 307) is followed by hand because AllowAutoRedirect
                // is off, so cookies set on every hop reach the shared container before the next
                // request. The loop allows MaximumAutomaticRedirectionAttempts + 1 hops before it throws.
                while (IsRedirect(http_response.StatusCode))
                {
                    PerformManualCookieMgmt = true;
                    // The check comes before the increment, so count equals the number of hops
                    // already followed.
                    if (count > MaximumAutomaticRedirectionAttempts)
                    {
                        throw new WebException("Too many redirect attempts",
                                     null, WebExceptionStatus.ProtocolError,
                                     response);
                    }
                    count++;

                    ReadCookies(http_response);

                    // The Location header may be absolute or relative; RelativeOrAbsolute accepts
                    // both before the test below.
                    Uri address = new Uri(response.Headers["Location"], UriKind.RelativeOrAbsolute);
                    if (!address.IsAbsoluteUri)
                    {
                        // A relative Location is resolved against the URI of the current hop.
                        address = new Uri(response.ResponseUri, response.Headers["Location"]);
                    }

                    // Both responses are closed before the next hop so the connection is released
                    // for the new request.
                    response.Close();
                    http_response.Close();

                    // Each hop uses a blocking GetResponse, even in this async-result overload.
                    response = GetWebRequest(address).GetResponse();

                    http_response = response as HttpWebResponse;
                }

                if (PerformManualCookieMgmt)
                {
                    ReadCookies(http_response);
                }

                return response;
            }

            protected override WebResponse GetWebResponse(WebRequest request)
            {
                WebResponse response = base.GetWebResponse(request);
                HttpWebResponse http_response = response as HttpWebResponse;
                int count = 0;

                // Unlike the async overload, this loop does not turn on manual cookie handling, so
                // an http redirect chain only reads cookies on the redirect hops.
                while (IsRedirect(http_response.StatusCode))
                {
                    // The limit rule is the same as in the async overload: the check comes before
                    // the increment.
                    if (count > MaximumAutomaticRedirectionAttempts)
                    {
                        throw new WebException("Too many redirect attempts",
                                     null, WebExceptionStatus.ProtocolError,
                                     response);
                    }
                    count++;

                    ReadCookies(http_response);

                    Uri address = new Uri(response.Headers["Location"], UriKind.RelativeOrAbsolute);
                    if (!address.IsAbsoluteUri)
                    {
                        address = new Uri(response.ResponseUri, response.Headers["Location"]);
                    }

                    response.Close();
                    http_response.Close();

                    response = GetWebRequest(address).GetResponse();

                    http_response = response as HttpWebResponse;
                }

                // The flag is set here only by an earlier https request on this instance.
                if (PerformManualCookieMgmt)
                {
                    ReadCookies(http_response);
                }

                return response;
            }

            /// <summary>
            /// Only 301, 302, 303 and 307 count as redirects; any other status ends the loop and is
            /// returned as the final response.
            /// </summary>
            static bool IsRedirect(HttpStatusCode status)
            {
                return status == HttpStatusCode.MovedPermanently || status == HttpStatusCode.Found
                    || status == HttpStatusCode.SeeOther || status == HttpStatusCode.TemporaryRedirect;
            }

            /// <summary>
            /// Parses Set-Cookie by hand. For "sid=abc; Path=/; Domain=.example.com", the name is
            /// "sid", the value is "abc", the path is "/" and the domain is ".example.com". The
            /// cookie is stored when RequestDomain is ".example.com", compared without case. A
            /// cookie lacking any of the four parts is skipped.
            /// </summary>
            void ReadCookies(HttpWebResponse r)
            {
                string[] cookies = r.Headers.GetValues("Set-Cookie");

                if (cookies == null)
                {
                    return;
                }

                foreach (string cookie_value in cookies)
                {
                    string[] cookie_parts = cookie_value.Split(';');

                    int part_count = 0;
                    string cookie_name = "";
                    string cookie_val = "";
                    string cookie_path = "";
                    string cookie_domain = "";

                    // extract the path
                    foreach (string part in cookie_parts)
                    {
                        string[] key_value = part.Split('=');
                        // Parts with a value containing "=" split into more than two pieces and
                        // are ignored; a first part like that leaves the name empty, so the cookie
                        // is dropped.
                        if (key_value.Length == 2)
                        {
                            if (part_count == 0)
                            {
                                cookie_name = key_value[0];
                                cookie_val = key_value[1];
                            }
                            else if (String.Compare(key_value[0].Trim(), "Path", StringComparison.OrdinalIgnoreCase) == 0)
                            {
                                cookie_path = key_value[1];
                            }
                            else if (String.Compare(key_value[0].Trim(), "Domain", StringComparison.OrdinalIgnoreCase) == 0)
                            {
                                cookie_domain = key_value[1];
                            }
                        }
                        // The counter grows for every part, so only the very first part can supply
                        // the name and value.
                        part_count++;
                    }

                    if (cookie_name.Length > 0 && cookie_val.Length > 0 && cookie_path.Length > 0 && cookie_domain.Length > 0 && String.Compare(cookie_domain, RequestDomain, true) == 0)
                    {
                        cookie_container.Add(new Cookie(cookie_name, cookie_val, cookie_path, cookie_domain));
                    }

                }
            }
        }
    }

    
}
