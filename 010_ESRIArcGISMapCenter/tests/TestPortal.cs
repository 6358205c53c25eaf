using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace ESRI.ArcGIS.MapCenter.Tests
{
    /// <summary>
    /// A portal on loopback: answers each path with the JSON or redirect set for it, and keeps the
    /// requests.
    /// </summary>
    internal sealed class TestPortal : IDisposable
    {
        private readonly HttpListener _listener = new HttpListener();
        private readonly Dictionary<string, string> _answers = new Dictionary<string, string>();

        public readonly List<string> Requests = new List<string>();
        /// <summary>
        /// The referer and multipart body of the last POST.
        /// </summary>
        public string Referer, Form;
        public readonly string Url;

        public TestPortal()
        {
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            int port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Url = "http://127.0.0.1:" + port + "/";
            _listener.Prefixes.Add(Url);
            _listener.Start();
            new Thread(Serve) { IsBackground = true }.Start();
        }

        public void Answer(string path, string json)
        {
            lock (_answers)
                _answers[path] = json;
        }

        private void Serve()
        {
            while (_listener.IsListening)
            {
                HttpListenerContext context;
                try { context = _listener.GetContext(); }
                catch (Exception) { return; }
                string json;
                lock (_answers)
                {
                    if (context.Request.HttpMethod == "POST")
                    {
                        Referer = context.Request.Headers["Referer"];
                        Form = new StreamReader(context.Request.InputStream).ReadToEnd();
                        // Every answer to a write call, failed or not, goes to the window's
                        // dispatcher, which Mono doesn't run, so only the request is checked.
                        context.Response.StatusCode = 500;
                    }
                    Requests.Add(context.Request.Url.PathAndQuery);
                    if (!_answers.TryGetValue(context.Request.Url.AbsolutePath, out json))
                        json = "{\"error\":{\"code\":400,\"message\":\"Invalid URL\"}}";
                }
                // An answer "30x <location>" redirects there.
                if (json.StartsWith("30"))
                {
                    context.Response.StatusCode = int.Parse(json.Substring(0, 3));
                    context.Response.RedirectLocation = json.Substring(4);
                    json = "";
                }
                byte[] body = Encoding.UTF8.GetBytes(json);
                context.Response.ContentType = "application/json";
                context.Response.OutputStream.Write(body, 0, body.Length);
                context.Response.Close();
            }
        }

        public void Dispose()
        {
            _listener.Close();
        }
    }
}
