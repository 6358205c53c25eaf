// Stand-in for a metadata catalogue server: answers ArcXML requests posted to
// http://127.0.0.1:<port>/. A PUT_METADATA request is stored by its docid and answered OK, or
// REPLACED when that docid is already held; a request it can't read is answered ERROR.
// Run alone: mono CatalogueServer.exe [port]; tests start it in-process.
using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml;

namespace CatalogueServer
{
	public class Server : IDisposable
	{
		private readonly HttpListener listener = new HttpListener();

		/// <summary>
		/// The stored documents (each PUT_METADATA element, with its attributes) by docid.
		/// </summary>
		public Dictionary<string, XmlElement> Documents { get; } = new Dictionary<string, XmlElement>();

		public string Url { get; private set; }

		public Server(int port = 0)
		{
			if (port == 0)
			{
				TcpListener probe = new TcpListener(IPAddress.Loopback, 0);
				probe.Start();
				port = ((IPEndPoint)probe.LocalEndpoint).Port;
				probe.Stop();
			}
			Url = "http://127.0.0.1:" + port + "/";
			listener.Prefixes.Add(Url);
			listener.Start();
			new Thread(Serve) { IsBackground = true }.Start();
		}

		private void Serve()
		{
			while (listener.IsListening)
			{
				HttpListenerContext context;
				try
				{
					context = listener.GetContext();
				}
				catch (Exception)
				{
					return;
				}
				string request = new StreamReader(context.Request.InputStream, Encoding.UTF8).ReadToEnd();
				byte[] reply = Encoding.UTF8.GetBytes("<?xml version=\"1.0\"?><ARCXML version=\"1.1\"><RESPONSE>" + Answer(request) + "</RESPONSE></ARCXML>");
				context.Response.ContentType = "text/xml; charset=utf-8";
				context.Response.OutputStream.Write(reply, 0, reply.Length);
				context.Response.Close();
			}
		}

		public string Answer(string request)
		{
			XmlDocument doc = new XmlDocument { XmlResolver = null };
			try
			{
				doc.LoadXml(request);
			}
			catch (XmlException e)
			{
				return "<ERROR>" + Escape(e.Message) + "</ERROR>";
			}
			XmlElement put = doc.SelectSingleNode("/ARCXML/REQUEST/PUBLISH_METADATA/PUT_METADATA") as XmlElement;
			string docid = put == null ? "" : put.GetAttribute("docid");
			if (docid.Length == 0)
				return "<ERROR>Not a PUT_METADATA request with a docid.</ERROR>";
			lock (Documents)
			{
				bool replaced = Documents.ContainsKey(docid);
				Documents[docid] = put;
				return "<METADATA_ACTION>" + (replaced ? "REPLACED" : "OK") + "</METADATA_ACTION>";
			}
		}

		private static string Escape(string s)
		{
			return s.Replace("&", "&amp;").Replace("<", "&lt;");
		}

		public void Dispose()
		{
			listener.Close();
		}

		static void Main(string[] args)
		{
			using (Server server = new Server(args.Length > 0 ? int.Parse(args[0]) : 0))
			{
				Console.WriteLine("Catalogue server at " + server.Url);
				Thread.Sleep(Timeout.Infinite);
			}
		}
	}
}
