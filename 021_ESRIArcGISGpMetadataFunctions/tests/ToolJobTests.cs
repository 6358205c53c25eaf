/*
 * Runs each metadata tool end to end through Gp.Run, using files written into a per-test temporary
 * folder, and checks the files and messages each run leaves. The factory test pins the names and
 * the order of the seven tools. The XSLT, schema validator, importer, synchronizer, translator and
 * publisher tests each check one tool's results. Pipeline and InstallMp are shared with RuleTests,
 * and callers of InstallMp remove the installation with Gp.DeleteInstallation afterwards. The
 * installer test runs the COM registration functions by reflection and checks the registry key
 * they add and then remove.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using System.Text;
using System.Xml;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.GpMetadataFunctions;
using Microsoft.Win32;
using Xunit;

public class ToolJobTests
{
	/// <summary>
	/// The order matters, because the factory test compares the listed names with this array
	/// element by element.
	/// </summary>
	static readonly string[] ToolNames = { "USGSMPTranslator", "ESRITranslator", "XSLTransform", "MDPublisher", "MetadataImporter", "SynchronizeMetadata", "XMLSchemaValidator" };

	readonly string dir = Gp.NewDir();

	[Fact]
	public void FactoryListsTheSevenToolsAndCreatesEach()
	{
		IGPFunctionFactory factory = new MetadataToolsFactory();
		List<string> listed = new List<string>();
		IEnumGPName names = factory.GetFunctionNames();
		// The enumeration ends when Next returns null.
		for (IGPName name = names.Next(); name != null; name = names.Next())
			listed.Add(name.Name);
		Assert.Equal(ToolNames, listed);
		foreach (string name in ToolNames)
		{
			IGPFunction tool = factory.GetFunction(name);
			Assert.Equal(name, tool.Name);
			Assert.Equal(name, ((IGPName)tool.FullName).Name);
			// Opening the function's name object must yield the same type that GetFunction
			// returns.
			Assert.Equal(tool.GetType(), ((IName)factory.GetFunctionName(name)).Open().GetType());
		}
	}

	[Fact]
	public void XslTransformPassesGpparamAndFillsResourceStrings()
	{
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		// The stylesheet writes the gpparam value into an attribute and puts a res element before
		// the title. That element must come out as the resource text seen in the assertion below.
		string xslt = Gp.Write(dir, "title.xsl", "<xsl:stylesheet version=\"1.0\" xmlns:xsl=\"http://www.w3.org/1999/XSL/Transform\" xmlns:res=\"http://www.esri.com/metadata/res/\">"
			+ "<xsl:param name=\"gpparam\"/><xsl:template match=\"/\"><report param=\"{$gpparam}\"><res:IDS_XSLTRANSFORM_DISP/>: <xsl:value-of select=\"//title\"/></report></xsl:template></xsl:stylesheet>");

		IGPMessages messages = Gp.Run("XSLTransform", "source=" + source, "xslt=" + xslt, "xsltparam=P1");

		Assert.Equal("", Gp.Errors(messages));
		string output = File.ReadAllText(Path.Combine(dir, "roads_xslttransformation.xml"));
		Assert.Contains("param=\"P1\"", output);
		// The ampersand of the title stays escaped in the written file.
		Assert.Contains(">XSLT Transformation: Roads &amp; Rails</report>", output);
	}

	[Theory]
	[InlineData("md.xsd", "", true, null)]
	[InlineData("md.xsd", "", false, "invalid child element 'metainfo'")]
	[InlineData("md.dtd", "metadata", true, null)]
	[InlineData("md.dtd", "", true, null)]
	[InlineData("md.dtd", "metadata", false, "invalid child element 'metainfo'")]
	public void SchemaValidatorChecksAgainstXsdAndDtd(string schema, string nsuri, bool valid, string error)
	{
		Gp.Write(dir, "md.xsd", "<xs:schema xmlns:xs=\"http://www.w3.org/2001/XMLSchema\"><xs:element name=\"metadata\"><xs:complexType><xs:sequence>"
			+ "<xs:element name=\"idinfo\"/><xs:element name=\"metainfo\"/></xs:sequence></xs:complexType></xs:element></xs:schema>");
		Gp.Write(dir, "md.dtd", "<!ELEMENT metadata (idinfo, metainfo)><!ELEMENT idinfo (#PCDATA)><!ELEMENT metainfo (#PCDATA)>");
		// The invalid document lacks idinfo, so metainfo appears where idinfo is required and is
		// reported as an invalid child. The DTD cases also try an empty namespace URI.
		string source = Gp.Write(dir, "source.xml", valid ? "<metadata><idinfo>a</idinfo><metainfo>b</metainfo></metadata>" : "<metadata><metainfo/></metadata>");

		IGPMessages messages = Gp.Run("XMLSchemaValidator", "source=" + source, "schemaurl=" + Path.Combine(dir, schema), "nsuri=" + nsuri);

		if (valid)
			Assert.Equal("", Gp.Errors(messages));
		else
			Assert.Contains(error, Gp.Errors(messages));
		// The completion message is informative and is expected whether or not the document is
		// valid.
		Assert.Contains("Validation complete.", Gp.Text(messages, esriGPMessageType.esriGPMessageTypeInformative));
	}

	[Fact]
	public void MetadataImporterCopiesTheSourceIntoTheTargetFile()
	{
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		string target = Gp.Write(dir, "target.xml", "<metadata><old/></metadata>");

		IGPMessages messages = Gp.Run("MetadataImporter", "source=" + source, "target=" + target);

		Assert.Equal("", Gp.Errors(messages));
		Assert.Contains("<title>Roads &amp; Rails</title>", File.ReadAllText(target));
		// The target's old content must be replaced, not merged with the source.
		Assert.DoesNotContain("<old", File.ReadAllText(target));
	}

	[Fact]
	public void SynchronizeMetadataWritesTheItemPropertiesIntoItsMetadata()
	{
		// Five characters give an itemSize of 5 in the metadata file written beside the data as
		// parcels.dat.xml.
		string data = Gp.Write(dir, "parcels.dat", "12345");

		IGPMessages messages = Gp.Run("SynchronizeMetadata", "source=" + data);

		Assert.Equal("", Gp.Errors(messages));
		string metadata = File.ReadAllText(data + ".xml");
		Assert.Contains("<itemName>parcels.dat</itemName>", metadata);
		Assert.Contains("<itemSize>5</itemSize>", metadata);
	}

	[Fact]
	public void EsriTranslatorRunsAnXsltOnlyTranslator()
	{
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		Gp.Write(dir, "title.xsl", "<xsl:stylesheet version=\"1.0\" xmlns:xsl=\"http://www.w3.org/1999/XSL/Transform\"><xsl:template match=\"/\"><t><xsl:value-of select=\"//title\"/></t></xsl:template></xsl:stylesheet>");
		// The translator has only an xslt attribute, and its stylesheet is named relative to the
		// translator file's folder.
		string translator = Gp.Write(dir, "report.xml", "<translator name=\"report\" xslt=\"title.xsl\"/>");
		string output = Path.Combine(dir, "out.xml");

		IGPMessages messages = Gp.Run("ESRITranslator", "source=" + source, "translator=" + translator, "output=" + output);

		Assert.Equal("", Gp.Errors(messages));
		Assert.Contains("<t>Roads &amp; Rails</t>", File.ReadAllText(output));
	}

	/// <summary>
	/// assert.xsl lifts the title into an assertion. rules.txt copies it to dataset_title and
	/// states publisher as a fact. template.xml fills title, publisher and the source's MD5 digest.
	/// schema.txt requires the variable named by required.
	/// </summary>
	internal static string Pipeline(string dir, string stopOnErrors, string required)
	{
		Gp.Write(dir, "assert.xsl", "<xsl:stylesheet version=\"1.0\" xmlns:xsl=\"http://www.w3.org/1999/XSL/Transform\"><xsl:template match=\"/metadata\">"
			+ "<assertions><assert name=\"title\"><xsl:value-of select=\"idinfo/citation/citeinfo/title\"/></assert></assertions></xsl:template></xsl:stylesheet>");
		Gp.Write(dir, "rules.txt", "# copy rule and a fact\ndataset_title <- title\npublisher = County GIS\n");
		Gp.Write(dir, "schema.txt", "required = " + required + "\n");
		Gp.Write(dir, "template.xml", "<record xmlns:t=\"http://www.esri.com/metadata/translator/template/\"><title t:select=\"dataset_title\" t:required=\"yes\"/>"
			+ "<publisher t:select=\"publisher\"/><digest t:select=\"base64sourcemetadata/md5\"/></record>");
		// stopOnErrors is written verbatim, as yes or no, into the translator's attribute.
		return Gp.Write(dir, "pipeline.xml", "<translator name=\"simple\" xslt=\"assert.xsl\" stopOnErrors=\"" + stopOnErrors + "\">"
			+ "<import href=\"rules.txt\" type=\"text\"/><template href=\"template.xml\"/><validate href=\"schema.txt\"/></translator>");
	}

	[Fact]
	public void EsriTranslatorRunsTheRulePipeline()
	{
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		string translator = Pipeline(dir, "yes", "dataset_title");

		IGPMessages messages = Gp.Run("ESRITranslator", "source=" + source, "translator=" + translator);

		Assert.Equal("", Gp.Errors(messages));
		// The expected digest is built as Utils.ExractMD5DigestFromFile builds it: lower-case hex
		// without dashes, over the source file's bytes.
		string md5 = BitConverter.ToString(MD5.Create().ComputeHash(File.ReadAllBytes(source))).Replace("-", "").ToLowerInvariant();
		string output = File.ReadAllText(Path.Combine(dir, "roads_esritranslate.xml"));
		Assert.Contains("<title>Roads &amp; Rails</title>", output);
		Assert.Contains("<publisher>County GIS</publisher>", output);
		Assert.Contains("<digest>" + md5 + "</digest>", output);
		// The log file is derived like the output, next to it with a .log extension.
		Assert.Contains("Validating using", File.ReadAllText(Path.Combine(dir, "roads_esritranslate.log")));
	}

	/// <summary>
	/// The install folder of the test run's installation, with the mp stand-in at bin/mp.exe.
	/// </summary>
	internal static void InstallMp()
	{
		string install = Gp.NewDir();
		Directory.CreateDirectory(Path.Combine(install, "bin"));
		// The mp.exe beside the test assembly is copied into the installation's bin folder.
		// InstallDir is the value that Utils.GetInstallDir reads under the run's installation key.
		File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "mp.exe"), Path.Combine(install, "bin", "mp.exe"));
		Registry.SetValue(@"HKEY_CURRENT_USER\SOFTWARE\ESRI\" + Gp.Installation, "InstallDir", install);
	}

	[Fact]
	public void UsgsMpTranslatorRunsMpAndReportsItsCheckWithoutConversion()
	{
		InstallMp();
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		string bad = Gp.Write(dir, "bad.xml", "<metadata><metainfo/></metadata>");

		IGPMessages converted, checkedOnly;
		IGPFunction tool = Gp.Tool("USGSMPTranslator");
		// The parameters are built outside the run so the test can afterwards read the output
		// parameter's Enabled state.
		IArray parameters = Gp.Parameters(tool, "source=" + bad, "conversion=mp_input_none");
		try
		{
			converted = Gp.Run("USGSMPTranslator", "source=" + source, "conversion=mp_input_xml");
			checkedOnly = Gp.Run(tool, parameters);
		}
		finally
		{
			Gp.DeleteInstallation();
		}

		Assert.Equal("", Gp.Errors(converted));
		Assert.Contains("<title>Roads &amp; Rails</title>", File.ReadAllText(Path.Combine(dir, "roads_usgsmptranslate.xml")));
		Assert.Equal("", Gp.Errors(checkedOnly));
		Assert.False(((GPParameterClass)Gp.Param(parameters, "output")).Enabled);
		Assert.Contains("missing idinfo/citation/citeinfo/title", Gp.Text(checkedOnly, esriGPMessageType.esriGPMessageTypeWarning));
		// With mp_input_none, the check findings on bad.xml come back only as warnings, and no
		// file with the bad_ stem is written.
		Assert.Empty(Directory.GetFiles(dir, "bad_*"));
	}

	[Theory]
	[InlineData("en-US", false)]
	// The coordinates are read alike where the decimal separator is a comma.
	[InlineData("de-DE", false)]
	// A folder is published once, through its metadata.xml.
	[InlineData("en-US", true)]
	public void MdPublisherPublishesToTheCatalogueServer(string culture, bool folder)
	{
		// The added bounding box is west -120.5, east -119, north 35.25 and south 34, and distinfo
		// marks the data as downloadable.
		string source = Gp.Write(dir, folder ? "metadata.xml" : "roads.xml", Gp.Roads.Replace("</idinfo>", "<spdom><bounding><westbc>-120.5</westbc><eastbc>-119</eastbc><northbc>35.25</northbc><southbc>34</southbc></bounding></spdom></idinfo>")
			.Replace("</metadata>", "<distinfo><resdesc>downloadable data</resdesc></distinfo></metadata>"));
		string publisher = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Publishers", "ArcXMLPublisher.xml");
		using (CatalogueServer.Server server = new CatalogueServer.Server())
		{
			CultureInfo before = CultureInfo.CurrentCulture;
			// The culture is changed only around the run and is restored in finally, so the other
			// tests keep theirs.
			CultureInfo.CurrentCulture = new CultureInfo(culture);
			IGPMessages messages;
			// In the folder case the source parameter is the folder itself, which holds
			// metadata.xml as its one file.
			try { messages = Gp.Run("MDPublisher", "source=" + (folder ? dir : source), "publisher=" + publisher, "url=" + server.Url); }
			finally { CultureInfo.CurrentCulture = before; }

			// Warnings count as failures here as well as errors.
			Assert.Equal("", Gp.Errors(messages) + Gp.Text(messages, esriGPMessageType.esriGPMessageTypeWarning));
			KeyValuePair<string, XmlElement> stored = Assert.Single(server.Documents);
			// The record's first child carries the metadata text with its ampersand still escaped,
			// while the attributes below hold unescaped values.
			Assert.Contains("Roads &amp; Rails", stored.Value.FirstChild.Value);
			// The record's fields, read from the metadata.
			Assert.Equal("Roads & Rails", stored.Value.GetAttribute("name"));
			Assert.Equal("http://example.org/roads?a=1&b=2", stored.Value.GetAttribute("onlink"));
			Assert.Equal("downloadableData", stored.Value.GetAttribute("content"));
			XmlElement envelope = (XmlElement)stored.Value.SelectSingleNode("ENVELOPE");
			// Worked mapping: minx is west -120.5, maxx is east -119, miny is south 34 and maxy is
			// north 35.25.
			Assert.Equal(new[] { "-120.5", "-119", "34", "35.25" }, new[] { "minx", "maxx", "miny", "maxy" }.Select(envelope.GetAttribute));
			string published = File.ReadAllText(source);
			// Publishing writes back into the source file the id the server stored the document
			// under, plus a Published status.
			Assert.Contains("<PublishedDocID>" + stored.Key + "</PublishedDocID>", published);
			Assert.Contains("<PublishStatus>Published</PublishStatus>", published);
		}
	}

	[Fact]
	public void MdPublisherPublishesThroughTheMockHelper()
	{
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		// The mock publisher definition needs no url parameter and no server.
		string publisher = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Publishers", "MockPublisher.xml");

		IGPMessages messages = Gp.Run("MDPublisher", "source=" + source, "publisher=" + publisher);

		Assert.Equal("", Gp.Errors(messages));
		Assert.Contains("<PublishStatus>Published</PublishStatus>", File.ReadAllText(source));
	}

	/// <summary>
	/// The installer's Install registers the assembly for COM, which runs the ComRegisterFunction
	/// of each type; Mono has no COM registration, so the test runs those functions the same way.
	/// </summary>
	[Fact]
	public void InstallerRegistersTheFactoryAsAGPFunctionFactory()
	{
		Assert.Contains(typeof(MetadataToolsInstall).GetCustomAttributes(false), a => a is System.ComponentModel.RunInstallerAttribute r && r.RunInstaller);
		// The key is the factory's CLSID, upper-cased within braces, under Implemented Categories
		// with the category GUID this test checks.
		string key = @"CLSID\{" + typeof(MetadataToolsFactory).GUID.ToString().ToUpperInvariant() + @"}\Implemented Categories\{FD939A4A-955D-4094-B440-77083E410F41}";

		RunComFunctions(typeof(ComRegisterFunctionAttribute));
		Assert.NotNull(Registry.ClassesRoot.OpenSubKey(key));
		RunComFunctions(typeof(ComUnregisterFunctionAttribute));
		// Running the unregister functions must remove that same key.
		Assert.Null(Registry.ClassesRoot.OpenSubKey(key));
	}

	/// <summary>
	/// Every static method of any visibility, on every type in the tools' assembly, that carries
	/// the attribute is invoked with its declaring type as the single argument.
	/// </summary>
	static void RunComFunctions(Type attribute)
	{
		foreach (Type type in typeof(MetadataToolsInstall).Assembly.GetTypes())
			foreach (MethodInfo m in type.GetMethods(BindingFlags.Static | BindingFlags.Public | BindingFlags.NonPublic))
				if (m.IsDefined(attribute, false))
					m.Invoke(null, new object[] { type });
	}
}
