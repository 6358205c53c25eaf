// Stand-in for the host's JSON object and proxy settings classes (ESRI.ArcGIS.esriSystem) that the
// add-in creates.
using System.Collections.Generic;
using System.Web.Script.Serialization;

namespace ESRI.ArcGIS.esriSystem
{
    internal class JSONObjectClass : IJSONObject
    {
        public IDictionary<string, object> Values { get; private set; }

        public void ParseString(string json)
        {
            Values = (IDictionary<string, object>)new JavaScriptSerializer().DeserializeObject(json);
        }
    }

    /// <summary>
    /// The host's proxy options: none is set here, so requests use the system proxy.
    /// </summary>
    internal class ProxyServerInfoClass : IProxyServerInfo
    {
        public void ReadProxyServerInfo()
        {
        }

        public bool Enabled { get { return false; } }
        public string ProxyServer { get { return ""; } }
        public string UserName { get { return ""; } }
        public string Password { get { return ""; } }
    }
}
