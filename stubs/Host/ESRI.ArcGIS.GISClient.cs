// Stand-in for the host's ESRI.ArcGIS.GISClient namespace: a catalogue (ArcXML) service and its
// request channel.
namespace ESRI.ArcGIS.GISClient
{
	using System;
	using System.Net;
	using System.Text;

	public enum acServiceType
	{
		acServiceTypeImage,
		acServiceTypeFeature,
		acServiceTypeMetadata,
		acServiceTypeWMS
	}
	public interface IIMSServiceDescription
	{
		string UserName { get; set; }
		string Password { get; set; }
		string URL { get; set; }
		string Name { get; set; }
		acServiceType ServiceType { get; set; }
	}
	public interface IIMSAxlRequest
	{
		string SendAxlRequest(string request, bool bAcceptGzip, string requestType, bool bReturnResponseObject, bool bUseSSL);
	}
	public interface IRemoteMetadataName
	{
	}
	/// <summary>
	/// Sends ArcXML requests by HTTP POST to the service URL (with ServiceName in the query when a
	/// name is set) and returns the reply, or null when the reply is empty.
	/// </summary>
	public class IMSServiceNameClass : IIMSServiceDescription, IIMSAxlRequest
	{
		public string UserName { get; set; }
		public string Password { get; set; }
		public string URL { get; set; }
		public string Name { get; set; }
		public acServiceType ServiceType { get; set; }

		public string SendAxlRequest(string request, bool bAcceptGzip, string requestType, bool bReturnResponseObject, bool bUseSSL)
		{
			string url = URL;
			if (!string.IsNullOrEmpty(Name))
				url += (url.Contains("?") ? "&" : "?") + "ServiceName=" + Uri.EscapeDataString(Name);
			using (WebClient client = new WebClient())
			{
				client.Encoding = Encoding.UTF8;
				client.Headers[HttpRequestHeader.ContentType] = "text/xml; charset=utf-8";
				if (!string.IsNullOrEmpty(UserName))
					client.Credentials = new NetworkCredential(UserName, Password);
				string reply = client.UploadString(url, request);
				return reply.Length == 0 ? null : reply;
			}
		}
	}
}
