using System;
using System.IO;
using System.Resources;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using System.Xml.Xsl;
using ESRI.ArcGIS.DataSourcesFile;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geoprocessing;
using Microsoft.Win32;

namespace ESRI.ArcGIS.GpMetadataFunctions
{
  /// <summary>
  /// Helpers shared by the metadata tools: resource strings, parameter values, metadata files and
  /// file digests.
  /// </summary>
  public static class Utils
  {
    private static readonly ResourceManager resources = new ResourceManager(typeof(Utils));

    // The install folder is read from this value under HKEY_CURRENT_USER\SOFTWARE\ESRI\<active installation>.
    private const string INSTALL_DIR_VALUE = "InstallDir";

    private const string IDENTITY_XSL =
      "<xsl:stylesheet version=\"1.0\" xmlns:xsl=\"http://www.w3.org/1999/XSL/Transform\">" +
      "<xsl:template match=\"@*|node()\"><xsl:copy><xsl:apply-templates select=\"@*|node()\"/></xsl:copy></xsl:template>" +
      "</xsl:stylesheet>";

    /// <summary>
    /// Returns the resource string of the id, or the id itself when the resource has none.
    /// </summary>
    public static string GetResString(string id)
    {
      return resources.GetString(id) ?? id;
    }

    /// <summary>
    /// The data type of a metadata source: a file or data element, named by its path.
    /// </summary>
    public static IGPDataType GetInputMetadataDataType()
    {
      return new DEFileTypeClass();
    }

    /// <summary>
    /// Sets the output to "&lt;input name&gt;_&lt;function&gt;.&lt;extension&gt;" in the input's folder.
    /// </summary>
    public static void GenerateDefaultOutputValue(IGPEnvironmentManager envMgr, string functionName, IGPParameter outputParam, IGPValue inputValue, string extension)
    {
      string input = GetAbsolutePath(inputValue.GetAsText());
      string name = Path.GetFileNameWithoutExtension(input) + "_" + functionName + "." + extension;
      IGPValue output = new DEFileClass();
      output.SetAsText(Path.Combine(Path.GetDirectoryName(input), name));
      ((IGPParameterEdit)outputParam).Value = output;
    }

    /// <summary>
    /// Writes the parameter's metadata to an XML file and returns its path. An XML source file is
    /// used as it is when useSourceFile is set and no stylesheet is given; otherwise the metadata,
    /// run through the stylesheet text xsl when one is given, goes to a temporary file. Failures are
    /// added to messages and give null.
    /// </summary>
    public static string GenerateInputMetadataFile(IGPParameter param, IGPMessages messages, bool useSourceFile, string xsl)
    {
      IGPValue value = new GPUtilitiesClass().UnpackGPValue(param);
      string source = value == null ? null : value.GetAsText();
      if (useSourceFile && xsl == null && IsXmlFile(source) && File.Exists(source))
        return source;

      IMetadata metadata = GetMetadataFromParameter(param, messages);
      if (metadata == null)
        return null;
      string xml = ((IXmlPropertySet2)metadata.Metadata).GetXml("/");
      string file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".xml");
      try
      {
        if (xsl == null)
        {
          File.WriteAllText(file, xml, Encoding.UTF8);
          return file;
        }
        XslCompiledTransform transform = new XslCompiledTransform();
        transform.Load(XmlReader.Create(new StringReader(xsl)));
        using (XmlWriter writer = XmlWriter.Create(file, transform.OutputSettings))
          transform.Transform(XmlReader.Create(new StringReader(xml)), writer);
        return file;
      }
      catch (Exception e)
      {
        messages.AddError(-1, e.Message);
        return null;
      }
    }

    /// <summary>
    /// A stylesheet (its text) that copies a document unchanged.
    /// </summary>
    public static string GetIdentityXSL()
    {
      return IDENTITY_XSL;
    }

    /// <summary>
    /// The absolute folder that holds the file.
    /// </summary>
    public static string GetWorkingPath(string filename)
    {
      return Path.GetDirectoryName(GetAbsolutePath(filename));
    }

    public static string GetAbsolutePath(string filename)
    {
      return Path.GetFullPath(filename);
    }

    /// <summary>
    /// The host's install folder, ending with a separator, or null when no installation is set.
    /// </summary>
    public static string GetInstallDir()
    {
      string active = Environment.GetEnvironmentVariable("ESRIActiveInstallation");
      if (string.IsNullOrEmpty(active))
        return null;
      string dir = Registry.GetValue(@"HKEY_CURRENT_USER\SOFTWARE\ESRI\" + active, INSTALL_DIR_VALUE, null) as string;
      if (string.IsNullOrEmpty(dir))
        return null;
      return dir.EndsWith("\\") || dir.EndsWith("/") ? dir : dir + Path.DirectorySeparatorChar;
    }

    /// <summary>
    /// The host's metadata of the data element that the parameter names.
    /// </summary>
    public static IMetadata GetIMetadataFromParameter(IGPParameter param, IGPMessages messages)
    {
      IGPValue value = new GPUtilitiesClass().UnpackGPValue(param);
      string location = value == null ? null : value.GetAsText();
      IMetadata metadata = null;
      if (location != null && location.Length > 0)
        metadata = new GPUtilitiesClass().GetNameObjectFromLocation(location) as IMetadata;
      if (metadata == null)
        messages.AddError(-1, string.Format("{0}: {1}", param.DisplayName, location));
      return metadata;
    }

    /// <summary>
    /// An XML file is its own metadata; any other data element gives the host's metadata.
    /// </summary>
    public static IMetadata GetMetadataFromParameter(IGPParameter param, IGPMessages messages)
    {
      IGPValue value = new GPUtilitiesClass().UnpackGPValue(param);
      string location = value == null ? null : value.GetAsText();
      if (IsXmlFile(location) && File.Exists(location))
      {
        try
        {
          return new FileMetadata(location);
        }
        catch (Exception e)
        {
          messages.AddError(-1, e.Message);
          return null;
        }
      }
      return GetIMetadataFromParameter(param, messages);
    }

    /// <summary>
    /// The file's content in base64, or null when the file is missing or empty.
    /// </summary>
    public static string ExtractBase64FromTextFile(string filename)
    {
      if (!File.Exists(filename))
        return null;
      string text = File.ReadAllText(filename);
      return text.Length == 0 ? null : Convert.ToBase64String(Encoding.UTF8.GetBytes(text));
    }

    public static string ExtractBase64FromBinaryFile(string filename)
    {
      if (!File.Exists(filename))
        return null;
      byte[] data = File.ReadAllBytes(filename);
      return data.Length == 0 ? null : Convert.ToBase64String(data);
    }

    /// <summary>
    /// The MD5 digest of the file as lower-case hex, or null when the file is missing.
    /// </summary>
    public static string ExractMD5DigestFromFile(string filename)
    {
      if (!File.Exists(filename))
        return null;
      using (MD5 md5 = MD5.Create())
        return BitConverter.ToString(md5.ComputeHash(File.ReadAllBytes(filename))).Replace("-", "").ToLowerInvariant();
    }

    private static bool IsXmlFile(string location)
    {
      return location != null && location.EndsWith(".xml", StringComparison.OrdinalIgnoreCase);
    }
  }
}
