using System.Linq;
using System.Xml;

namespace ESRI.ArcGIS.GpMetadataFunctions
{
  /// <summary>
  /// The extension object handed to the metadata stylesheets, and the step that fills resource
  /// strings into their output.
  /// </summary>
  public class XsltExtFunctions
  {
    /// <summary>
    /// Namespace of the resource references that a stylesheet may write into its output.
    /// </summary>
    public const string RESOURCE_NAMESPACE = "http://www.esri.com/metadata/res/";

    public XsltExtFunctions()
    {
    }

    /// <summary>
    /// Replaces each element of the resource namespace, such as &lt;res:IDS_XSLTRANSFORM_DISP/&gt;,
    /// with the text of the resource string that its local name names.
    /// </summary>
    public static void SubstituteXsltResourceStrings(XmlDocument doc)
    {
      XmlNamespaceManager ns = new XmlNamespaceManager(doc.NameTable);
      ns.AddNamespace("res", RESOURCE_NAMESPACE);
      foreach (XmlNode node in doc.SelectNodes("//res:*", ns).Cast<XmlNode>().ToList())
        node.ParentNode.ReplaceChild(doc.CreateTextNode(Utils.GetResString(node.LocalName)), node);
    }
  }
}
