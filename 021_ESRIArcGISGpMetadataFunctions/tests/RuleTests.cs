/*
 * Tests the metadata tools' Validate rules and their error paths. They cover how an output is
 * derived from the input or kept when given, how a conversion choice names or disables an output,
 * and that a coded-value parameter accepts only codes. They also check how sync codes and a
 * translator's stop flag change what gets written, and how publish replies are classified. Tests
 * that need the mp program install it in the run's registry and remove that installation in a
 * finally block.
 */
using System;
using System.IO;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.GpMetadataFunctions.IMS;
using ESRI.ArcGIS.GpMetadataFunctions.MDPublisher;
using Xunit;

public class RuleTests
{
	/// <summary>
	/// xUnit builds a new instance for each test, so each test writes into its own fresh temporary
	/// folder and names such as roads.xml never collide.
	/// </summary>
	readonly string dir = Gp.NewDir();

	[Fact]
	public void ValidateDerivesTheTranslatorOutputsFromTheInputAndKeepsGivenOnes()
	{
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		IGPFunction translator = Gp.Tool("ESRITranslator");
		// Here output is left unset so that Validate must derive it. The next set gives output, so
		// Validate must keep it.
		IArray derived = Gp.Parameters(translator, "source=" + source, "translator=t.xml");
		IArray given = Gp.Parameters(translator, "source=" + source, "translator=t.xml", "output=" + Path.Combine(dir, "mine.xml"));
		IGPFunction xslt = Gp.Tool("XSLTransform");
		IArray xsltValues = Gp.Parameters(xslt, "source=" + source, "xslt=t.xsl");

		translator.Validate(derived, true, null);
		translator.Validate(given, true, null);
		xslt.Validate(xsltValues, true, null);

		// Worked name: roads.xml with esritranslate gives roads_esritranslate.xml in the same
		// folder, and the log file takes the same stem with .log.
		Assert.Equal(Path.Combine(dir, "roads_esritranslate.xml"), Gp.Value(derived, "output"));
		Assert.Equal(Path.Combine(dir, "roads_esritranslate.log"), Gp.Value(derived, "logfile"));
		Assert.Equal(Path.Combine(dir, "mine.xml"), Gp.Value(given, "output"));
		Assert.Equal(Path.Combine(dir, "roads_xslttransformation.xml"), Gp.Value(xsltValues, "output"));
	}

	[Theory]
	[InlineData("mp_input_text", "roads_usgsmptranslate.txt")]
	[InlineData("mp_input_faq", "roads_usgsmptranslate.html")]
	[InlineData("mp_input_none", "")]
	public void ValidateNamesTheMpOutputByConversionAndDisablesItForNone(string conversion, string output)
	{
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		IGPFunction tool = Gp.Tool("USGSMPTranslator");
		IArray values = Gp.Parameters(tool, "source=" + source, "conversion=" + conversion);

		tool.Validate(values, true, null);

		// mp_input_none expects an empty, disabled output. The other two conversions expect the
		// stem plus usgsmptranslate and their own extension, .txt or .html.
		Assert.Equal(output.Length == 0 ? "" : Path.Combine(dir, output), Gp.Value(values, "output"));
		Assert.Equal(output.Length != 0, ((GPParameterClass)Gp.Param(values, "output")).Enabled);
	}

	[Theory]
	[InlineData("XMLSchemaValidator", "source")]
	[InlineData("SynchronizeMetadata", "source")]
	[InlineData("MDPublisher", "source")]
	[InlineData("MetadataImporter", "target")]
	public void ValidateCopiesTheDerivedOutputFromItsParameter(string toolName, string from)
	{
		IGPFunction tool = Gp.Tool(toolName);
		// MetadataImporter's output follows target, so it also needs a target value. The other
		// tools' outputs follow source.
		IArray values = toolName == "MetadataImporter" ? Gp.Parameters(tool, "source=a.xml", "target=b.xml") : Gp.Parameters(tool, "source=a.xml");

		// This call passes false, whereas Gp.Run passes true, and the derived output must still be
		// filled.
		tool.Validate(values, false, null);

		Assert.Equal(Gp.Value(values, from), Gp.Value(values, "output"));
		// The text must match but the object must differ, so the output holds a copy rather than
		// the source parameter's own value.
		Assert.NotSame(Gp.Param(values, from).Value, Gp.Param(values, "output").Value);
	}

	[Fact]
	public void ValidateAcceptsOnlyTheCodesOfACodedValueParameter()
	{
		string data = Gp.Write(dir, "parcels.dat", "1");
		IGPFunction tool = Gp.Tool("SynchronizeMetadata");

		// Given by name, ALWAYS fails with an error that uses the parameter's display name. Given
		// by its code, sync_always raises no error.
		IGPMessages byName = tool.Validate(Gp.Parameters(tool, "source=" + data, "synctype=ALWAYS"), true, null);
		IGPMessages byCode = tool.Validate(Gp.Parameters(tool, "source=" + data, "synctype=sync_always"), true, null);

		Assert.Contains("Synchronization Type: ALWAYS is not a valid value", Gp.Errors(byName));
		Assert.Equal("", Gp.Errors(byCode));
	}

	[Fact]
	public void AConversionOutsideTheDomainThatReachesExecuteIsAnError()
	{
		// Execute is called directly without Validate, so no earlier domain check can reject
		// mp_input_pdf. The finally block removes the installation even if Execute throws.
		ToolJobTests.InstallMp();
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		IGPFunction tool = Gp.Tool("USGSMPTranslator");
		IGPMessages messages = new GPMessagesClass();
		try
		{
			tool.Execute(Gp.Parameters(tool, "source=" + source, "conversion=mp_input_pdf"), null, null, messages);
		}
		finally
		{
			Gp.DeleteInstallation();
		}

		Assert.Equal("Illegal conversion type, found: mp_input_pdf", Gp.Errors(messages));
	}

	[Theory]
	[InlineData("sync_notcreated", true)]
	[InlineData("sync_overwrite", false)]
	public void SyncTypeCodesChooseTheSynchronizeAction(string syncType, bool keepsExisting)
	{
		string data = Gp.Write(dir, "parcels.dat", "1");
		// An existing metadata file sits next to the data. sync_notcreated must leave its keep
		// element in place, while sync_overwrite must replace it with the item's properties.
		Gp.Write(dir, "parcels.dat.xml", "<metadata><keep/></metadata>");

		Assert.Equal("", Gp.Errors(Gp.Run("SynchronizeMetadata", "source=" + data, "synctype=" + syncType)));

		string metadata = File.ReadAllText(data + ".xml");
		// Both spellings are accepted because the written empty element may or may not have a
		// space before the slash.
		Assert.Equal(keepsExisting, metadata.Contains("<keep />") || metadata.Contains("<keep/>"));
		Assert.Equal(!keepsExisting, metadata.Contains("<itemName>parcels.dat</itemName>"));
	}

	[Theory]
	[InlineData("yes", "The translated metadata failed validation.", false)]
	[InlineData("no", "", true)]
	public void AFailedTranslatorValidationStopsOnlyWhenTheTranslatorSaysSo(string stopOnErrors, string error, bool written)
	{
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		// The schema requires contact, which the template never fills, so every run warns about
		// contact. The stop flag alone decides whether that warning also becomes an error and the
		// output is skipped.
		string translator = ToolJobTests.Pipeline(dir, stopOnErrors, "contact");

		IGPMessages messages = Gp.Run("ESRITranslator", "source=" + source, "translator=" + translator);

		Assert.Equal(error, Gp.Errors(messages));
		Assert.Contains("contact: a value is required", Gp.Text(messages, esriGPMessageType.esriGPMessageTypeWarning));
		Assert.Equal(written, File.Exists(Path.Combine(dir, "roads_esritranslate.xml")));
	}

	[Fact]
	public void AMissingTranslatorIsAnError()
	{
		string source = Gp.Write(dir, "roads.xml", Gp.Roads);
		string translator = Path.Combine(dir, "none.xml");

		IGPMessages messages = Gp.Run("ESRITranslator", "source=" + source, "translator=" + translator);

		Assert.Equal("Translator not found: " + translator, Gp.Errors(messages));
	}

	[Fact]
	public void PublishRepliesAreReadAsOkReplacedErrorOrNoReply()
	{
		MetadataDataset dataset = new MetadataDataset { DocUUID = "{A1}", Document = "<?xml version=\"1.0\"?><metadata/>" };
		IMetadataPublishResponse ok, replaced, error, none;
		string url;
		// The server is disposed before the last publish, so that call reaches the same URL with
		// nothing listening and gets the send error.
		using (CatalogueServer.Server server = new CatalogueServer.Server())
		{
			IMSMetadataPublishHelper helper = new IMSMetadataPublishHelper { ServiceURL = url = server.Url };
			ok = helper.Publish(dataset);
			// Publishing the same DocUUID a second time must come back as a replacement.
			replaced = helper.Publish(dataset);
			// With a null DocUUID the request carries no docid, which the server rejects with the
			// error checked below.
			dataset.DocUUID = null;
			error = helper.Publish(dataset);
		}
		none = new IMSMetadataPublishHelper { ServiceURL = url }.Publish(dataset);

		Assert.True(ok.IsOK && !ok.IsReplaced && !ok.HasError);
		Assert.True(replaced.IsOK && replaced.IsReplaced && !replaced.HasError);
		Assert.False(error.IsOK);
		Assert.Equal("Not a PUT_METADATA request with a docid.", error.Error);
		Assert.False(none.IsOK);
		Assert.StartsWith("IMS: Error sending request", none.Error);
	}
}
