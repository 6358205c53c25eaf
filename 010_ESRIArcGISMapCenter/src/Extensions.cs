/*
 * Extension methods that wrap WebClient and HttpWebRequest calls with completion callbacks. The
 * string download hands its callback a result that is null on error or cancel. The multipart post
 * writes its body from inside the request-stream callback and then always starts the response, so
 * the caller's callback runs whether or not writing succeeded. WriteMultiPart builds the body: a
 * header for each item, then file bytes or a text value, then a closing boundary.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Net;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Xml;

namespace ESRI.ArcGIS.MapCenter
{
    internal static class Extensions
    {
        public static void DownloadStringAsync2(this WebClient webClient, Uri address, DownloadStringCompletedEventHandler2 callback)
        {
            // Same as the other overload, with a null userToken.
            webClient.DownloadStringAsync2(address, callback, null);
        }

        /// <summary>
        /// Downloads the string and hands the callback the result, error, cancel flag and userToken.
        /// </summary>
        public static void DownloadStringAsync2(this WebClient webClient, Uri address, DownloadStringCompletedEventHandler2 callback, object userToken)
        {
            // The handler is added to the client on every call and is not removed afterwards.
            webClient.DownloadStringCompleted += (sender, e) =>
            {
                // Reading e.Result throws when the download failed or was cancelled, so in those
                // cases null is passed instead.
                string result = (e.Error == null && !e.Cancelled) ? e.Result : null;
                if (callback != null)
                    callback(sender, new DownloadStringCompletedEventArgs2(result, e.Error, e.Cancelled, e.UserState));
            };
            // The token comes back to the callback as e.UserState.
            webClient.DownloadStringAsync(address, userToken);
        }

        public static void DownloadFileAsync2(this WebClient webClient, Uri address, string fileName, object userToken, AsyncCompletedEventHandler callback)
        {
            if (callback != null)
                webClient.DownloadFileCompleted += callback;
            webClient.DownloadFileAsync(address, fileName, userToken);
        }

        /// <summary>
        /// Posts the items as multipart/form-data, then starts the response with callback, which ends
        /// it with request.EndGetResponse.
        /// </summary>
        public static void PostMultiPartAsync(this HttpWebRequest request, List<HttpContentItem> items, AsyncCallback callback, X509Certificate certificate, bool useWindowsAuthentication)
        {
            // The boundary is "----------" followed by the current tick count in hex; for example,
            // 255 ticks gives "----------ff".
            string boundary = "----------" + DateTime.Now.Ticks.ToString("x");
            request.Method = "POST";
            request.ContentType = "multipart/form-data; boundary=" + boundary;
            if (certificate != null)
                request.ClientCertificates.Add(certificate);
            if (useWindowsAuthentication)
                request.Credentials = CredentialCache.DefaultCredentials;

            // The body can only be written once the request stream is available, so writing
            // happens in this callback.
            request.BeginGetRequestStream(asyncResult =>
            {
                try
                {
                    using (Stream stream = request.EndGetRequestStream(asyncResult))
                        WriteMultiPart(stream, items, boundary);
                    // The caller's callback gets null as its AsyncState.
                    request.BeginGetResponse(callback, null);
                }
                catch (Exception ex)
                {
                    // The error is only traced; it is not thrown on to the caller.
                    System.Diagnostics.Trace.WriteLine(ex.Message);
                    // The failed request fails its response too, so callback's EndGetResponse
                    // gets the error.
                    request.BeginGetResponse(callback, null);
                }
            }, null);
        }

        private static void WriteMultiPart(Stream stream, List<HttpContentItem> items, string boundary)
        {
            Encoding encoding = Encoding.UTF8;
            foreach (HttpContentItem item in items)
            {
                StringBuilder header = new StringBuilder();
                // Each part starts with "--", the boundary and CRLF, then its headers, which end
                // with a blank line.
                header.Append("--").Append(boundary).Append("\r\n");
                Stream file = item.Value as Stream;
                if (file != null)
                {
                    header.AppendFormat("Content-Disposition: form-data; name=\"{0}\"; filename=\"{1}\"\r\n", item.Name, item.Filename);
                    // A file part with no Type is sent as application/octet-stream.
                    header.AppendFormat("Content-Type: {0}\r\n\r\n", item.Type ?? "application/octet-stream");
                }
                else
                    header.AppendFormat("Content-Disposition: form-data; name=\"{0}\"\r\n\r\n", item.Name);
                byte[] bytes = encoding.GetBytes(header.ToString());
                stream.Write(bytes, 0, bytes.Length);

                if (file != null)
                {
                    // The whole file is sent, wherever an earlier reader left the stream.
                    if (file.CanSeek)
                        file.Seek(0, SeekOrigin.Begin);
                    file.CopyTo(stream);
                }
                else
                {
                    // A bool is sent as lower-case "true" or "false", where Convert.ToString would
                    // give "True". Other values use the invariant culture, so 1.5 is sent as
                    // "1.5", never "1,5". A null value sends an empty body.
                    string value = item.Value is bool ? ((bool)item.Value ? "true" : "false") : Convert.ToString(item.Value, CultureInfo.InvariantCulture);
                    bytes = encoding.GetBytes(value ?? "");
                    stream.Write(bytes, 0, bytes.Length);
                }
                // CRLF ends each part's content before the next boundary line.
                bytes = encoding.GetBytes("\r\n");
                stream.Write(bytes, 0, bytes.Length);
            }
            // The closing boundary carries a trailing "--" after the last part.
            byte[] trailer = encoding.GetBytes("--" + boundary + "--\r\n");
            stream.Write(trailer, 0, trailer.Length);
        }

        /// <summary>
        /// The attribute's value, or "" when the node has no such attribute.
        /// </summary>
        public static string GetAttributeValue(this XmlNode xmlNode, string attrName)
        {
            // Delegates to Utilities with "" as the default when the attribute is missing.
            return Utilities.GetAttributeValue(xmlNode, attrName, "");
        }
    }
}
