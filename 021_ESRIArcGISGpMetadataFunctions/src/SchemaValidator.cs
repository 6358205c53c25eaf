using System;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.DataSourcesFile;
using Microsoft.Win32;
using ESRI.ArcGIS.Carto;

namespace ESRI.ArcGIS.GpMetadataFunctions 
{
  /// <summary>
  /// Summary description for SchemaValidator.
  /// </summary>
  [Guid("5A1D868B-4A98-46cb-B3FF-109FD693EDC4")]
  [ComVisible(true)]
  public class SchemaValidator : IGPFunction, IGPToolBackground
  {
    #region constants

    /// <summary>
    /// The help context, help file and metadata file below are handed to the framework as they are
    /// through the matching IGPFunction properties.
    /// </summary>
    private const int HELP_CONTEXT = 2070006;
    private const string HELP_FILE = "ArcInfoMain.chm";
    private const string METADATA_FILE = "xmlschemavalidator_conversion.xml";
    // parameter names
    private const string PARAM_NAME_INPUT         = "source";
    /// <summary>
    /// Each *_INDEX must equal the position at which CreateParameters adds that parameter, because
    /// Validate and Execute read values from paramvalues by these indexes.
    /// </summary>
    private const int    PARAM_NAME_INPUT_INDEX   = 0;
    private const string PARAM_NAME_URL           = "schemaurl";
    private const int    PARAM_NAME_URL_INDEX     = 1;
    private const string PARAM_NAME_NSURI         = "nsuri";
    private const int    PARAM_NAME_NSURI_INDEX   = 2;
    private const string PARAM_NAME_OUTPUT        = "output";
    private const int    PARAM_NAME_OUTPUT_INDEX  = 3;
    #endregion

    #region class variables
    /// Class variable for utilities for internal validation of the parameters
    private IGPUtilities gpUtilities = new GPUtilitiesClass();
    #endregion

    #region constructor
    // constructor
    public SchemaValidator()
    {
    }

    #region private methods
    /// <summary>
    /// Builds a new parameter list on every call. Both ParameterInfo and InternalValidate use this
    /// list as the template that incoming values are checked against, so the order here fixes the
    /// *_INDEX constants.
    /// </summary>
    private static IArray CreateParameters()
    {
      IArray parameterArray = new ArrayClass();
      IGPParameterEdit3 param = null;

      param = new GPParameterClass();
      param.DataType = Utils.GetInputMetadataDataType();
      param.Value = new DEFileClass();
      param.Name = PARAM_NAME_INPUT;
      param.DisplayName = Utils.GetResString("IDS_VALIDATE_PARAM_INPUT");
      param.Enabled = true;
      param.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
      param.ParameterType = esriGPParameterType.esriGPParameterTypeRequired;
      parameterArray.Add(param);

      param = new GPParameterClass();
      param.DataType = new GPStringTypeClass();
      IGPString strDef = new GPStringClass();
      // An empty default leaves this required parameter unset, so internal validation reports it
      // until the user fills it in.
      strDef.Value = "";      
      param.Value = strDef as IGPValue;
      param.Name = PARAM_NAME_URL;
      param.DisplayName = Utils.GetResString("IDS_VALIDATE_PARAM_URL");
      param.Enabled = true;
      param.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
      param.ParameterType = esriGPParameterType.esriGPParameterTypeRequired;
      parameterArray.Add(param);

      param = new GPParameterClass();
      param.DataType = new GPStringTypeClass();
      IGPString strDef2 = new GPStringClass();
      // The namespace is optional. When it is left empty, the empty text is passed on as the
      // target namespace.
      strDef2.Value = "";      
      param.Value = strDef2 as IGPValue;
      param.Name = PARAM_NAME_NSURI;
      param.DisplayName = Utils.GetResString("IDS_VALIDATE_PARAM_NSURI");
      param.Enabled = true;
      param.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
      param.ParameterType = esriGPParameterType.esriGPParameterTypeOptional;
      parameterArray.Add(param);

      param = new GPParameterClass();
      param.DataType = Utils.GetInputMetadataDataType();
      param.Value = new DEFileClass();
      param.Name = PARAM_NAME_OUTPUT;
      param.DisplayName = Utils.GetResString("IDS_VALIDATE_PARAM_OUTPUT");
      param.Enabled = true;
      param.Direction = esriGPParameterDirection.esriGPParameterDirectionOutput;
      // Derived output: its value is never entered by the user. CopyDerived fills it from the
      // input on each validation.
      param.ParameterType = esriGPParameterType.esriGPParameterTypeDerived;
      // Ties the output to the input by name, so the framework treats it as following the source
      // parameter.
      param.AddDependency(PARAM_NAME_INPUT);
      parameterArray.Add(param);
      return parameterArray;
    }
    #endregion

    #endregion

    #region IGPToolBackground Members

    public System.Boolean CanRunInBackground
    {
      // The tool always runs in the foreground. The setter ignores any request to change that.
      get { return false; }
      set { }
    }

    #endregion

    #region IGPFunction Members

    public IArray ParameterInfo
    {
      get{ return CreateParameters(); }
    }

    public IGPMessages Validate(IArray paramvalues, bool updateValues, IGPEnvironmentManager envMgr)
    {
      // The derived output has to be populated before InternalValidate runs, so that validation
      // sees it as set.
      CopyDerived(paramvalues);
      IGPMessages validateMsgs = gpUtilities.InternalValidate(CreateParameters(), paramvalues, updateValues, true, envMgr);
      return validateMsgs;
    }
    private void CopyDerived(IArray paramvalues)
    {
      // get the input metadata
      IGPParameter sgp = (IGPParameter2)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
      // A clone is packed into the output so that the output does not share the same value object
      // as the input.
      IGPValue sgpval = gpUtilities.UnpackGPValue(sgp);

      // clone gp value into derived parameter output
      IGPValue tgpval = ((sgpval as IClone).Clone() as IGPValue);
      IGPParameter tgp = (IGPParameter2)paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
      gpUtilities.PackGPValue(tgpval, tgp);
    }

    public void Execute(IArray paramvalues, ITrackCancel trackcancel, IGPEnvironmentManager envMgr, IGPMessages messages)
    {
      IGPMessage msg = null;

      // Perform standard internal validation on the parameters.  
      IGPMessages validateMsgs = gpUtilities.InternalValidate(CreateParameters(), paramvalues, false, false, envMgr);
      // The message collection is read as a single message so that IsError reports whether any
      // validation error occurred.
      msg = validateMsgs as IGPMessage;

      // Copy any warning messages generated while updating the parameters so the user gets to see them when the tool is finished.
      if(0 < validateMsgs.Count)
      {
        for(int i = 0; i < validateMsgs.Count; i++)
        {
          // Empty or whitespace-only descriptions are dropped, so only meaningful validation
          // messages are passed on to the user.
          string msgDesription = validateMsgs.GetMessage(i).Description;
          if( null != msgDesription)
          {
            if(0 < msgDesription.Trim().Length)
              messages.Messages.Add(validateMsgs.GetMessage(i));
          }
        }
      }
      
      // Stop execution if error found in internal validation.
      if( msg.IsError()) return;

      IGPParameter inParam = null;
      
      inParam = (IGPParameter)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
      // GetMetadataFromParameter reports its own failures into messages, so an error there ends
      // the run.
      IMetadata inputMD = Utils.GetMetadataFromParameter(inParam, messages);
      if (((IGPMessage)messages).IsError())
        return;
      IGPParameter uriParam = null;
      uriParam = (IGPParameter)paramvalues.get_Element(PARAM_NAME_NSURI_INDEX);
      IGPValue uriValue = null;
      uriValue = gpUtilities.UnpackGPValue(uriParam);
      // The text of an unset optional namespace is passed on unchanged as uri.
      string uri = uriValue.GetAsText();

      IGPParameter urlParam = null;
      urlParam = (IGPParameter)paramvalues.get_Element(PARAM_NAME_URL_INDEX);
      IGPValue urlValue = null;
      urlValue = gpUtilities.UnpackGPValue(urlParam);
      string url = urlValue.GetAsText();

      // if dtd is in the path, do dtd validation, otherwise use xsd
      bool doDTD = (0 < url.IndexOf(".dtd"));

      // get the XML
      IXmlPropertySet2 xmlPS = inputMD.Metadata as IXmlPropertySet2;
      // "/" asks for the whole metadata document as a single XML string.
      string mdXML = xmlPS.GetXml("/");

      System.Xml.XmlReaderSettings settings = new System.Xml.XmlReaderSettings();
      // Warnings are requested as well as errors, and the handlers below report each as a GP
      // warning.
      settings.ValidationFlags |= System.Xml.Schema.XmlSchemaValidationFlags.ReportValidationWarnings;
      if (doDTD)
      {
        try
        {
          settings.ValidationType = System.Xml.ValidationType.DTD;
          settings.XmlResolver = new System.Xml.XmlUrlResolver();
          // DTDs must be allowed in this branch, because the reader has to load the DOCTYPE added
          // below.
          settings.ProhibitDtd = false;
          System.Xml.XmlDocument doc = new System.Xml.XmlDocument();
          // With no resolver, LoadXml does not fetch external entities or DTDs while the document
          // is being rebuilt. The DTD is only read later by the validating reader.
          doc.XmlResolver = null;
          doc.LoadXml(mdXML);
          // add DTD into the xml
          System.Xml.XmlDocumentType dTD = doc.CreateDocumentType(doc.DocumentElement.Name, null, url, null);
          // The DOCTYPE has to come before the root element to be valid, which is why it is
          // inserted before DocumentElement.
          doc.InsertBefore(dTD, doc.DocumentElement);
          // The re-serialized text, which now includes the DOCTYPE, replaces the original XML that
          // the reader will parse.
          mdXML = doc.InnerXml;
        }
        catch (System.Exception ex)
        {
          IGPMessage gpmessage = new GPMessageClass();
          gpmessage.Description = ex.Message;
          gpmessage.Type = esriGPMessageType.esriGPMessageTypeError;
          messages.Add(gpmessage);
          return;
        }
      }
      else
      {
        settings.ValidationType = System.Xml.ValidationType.Schema;
        settings.ProhibitDtd = true;
        // define a delegate to handle validation issues
        try
        {
          messages.AddMessage("Adding schemas...");
          // Loads and compiles the schema from url under namespace uri. Load failures throw and
          // are caught below as a single error.
          settings.Schemas.Add(uri, url);
          // Turning off the Unique Particle Attribution check lets schemas with ambiguous content
          // models compile.
          settings.Schemas.CompilationSettings.EnableUpaCheck = false;
          // This handler only sees problems found in the schema itself. Problems in the document
          // go to the reader-level handler added later.
          settings.Schemas.ValidationEventHandler += new System.Xml.Schema.ValidationEventHandler(
            (object sender, System.Xml.Schema.ValidationEventArgs args) =>
            {
              int lineNumber = args.Exception.LineNumber;
              int colNumber = args.Exception.LinePosition;
              string lineCol = lineNumber.ToString() + ":" + colNumber.ToString();
              if (args.Severity == System.Xml.Schema.XmlSeverityType.Warning)
              messages.AddWarning("schema validation warning (" + lineCol + "): " + args.Message);
              else
              messages.AddError(-1, "schema validation error (" + lineCol + "): " + args.Message);

            }
        );
        }
        catch (System.Exception ex)
        {
          IGPMessage gpmessage = new GPMessageClass();
          gpmessage.Description = ex.Message;
          gpmessage.Type = esriGPMessageType.esriGPMessageTypeError;
          messages.Add(gpmessage);
          return;
        }
      }
      // Execution reaches this point only when the selected branch prepared the settings without
      // throwing.
      System.IO.TextReader stringReader = new System.IO.StringReader(mdXML);

      // define a delegate to handle validation issues
      settings.ValidationEventHandler += new System.Xml.Schema.ValidationEventHandler(
        (object sender, System.Xml.Schema.ValidationEventArgs args) =>
        {
          int lineNumber = args.Exception.LineNumber;
          int colNumber = args.Exception.LinePosition;
          string lineCol = lineNumber.ToString() + ":" + colNumber.ToString();
          if (args.Severity == System.Xml.Schema.XmlSeverityType.Warning)
            messages.AddWarning("document validation warning (" + lineCol + "): " + args.Message);
          else
            messages.AddError(-1, "document validation error (" + lineCol + "): " + args.Message);

        }
      );
      // run the validator
      try
      {
        // Fatal XML parse errors still throw. The catch below turns them into a single GP error
        // and ends the run.
        System.Xml.XmlReader reader = System.Xml.XmlReader.Create(stringReader, settings);
        // Parse the XML.
        messages.AddMessage("Reading document...");
        while (reader.Read()) { };
      }
      catch (System.Exception ex)
      {
        IGPMessage gpmessage = new GPMessageClass();
        gpmessage.Description = ex.Message;
        gpmessage.Type = esriGPMessageType.esriGPMessageTypeError;
        messages.Add(gpmessage);
        return;
      }
      messages.AddMessage("Validation complete.");
    }

    // Method for setting the tool's name.
    // The Name is the back door for executing gp functions in the archive.  
    // Make sure it is set correctly here.  Good idea to define it
    // as a constant in your class.  
    public String Name
    {
      // This name must equal the string used by MetadataToolsFactory.GetFunction and
      // CreateGPFunctionNames, otherwise the tool cannot be resolved.
      get { return "XMLSchemaValidator";}
    }

    // Name used for this tool in error messages.
    // Good idea to define it as a constant for your class.
    public string DisplayName
    {
      get { return Utils.GetResString("IDS_VALIDATE_DISP"); }
    }

    // The full name is needed if the class name is different than the 
    // name attribute returned by the Name property.  Format is
    // ProjectName.{Factory}.ClassName.
    // {Factory} is used only if the Name is not unique.
    // It is unique here, but note we are using {Factory} in the format.  This is
    // so we know what to rename project if our function became one of many.
    public ESRI.ArcGIS.esriSystem.IName FullName
    {
      get {
        MetadataToolsFactory factory = new MetadataToolsFactory();
        // The full name comes from the factory, so it always agrees with the entry listed by
        // GetFunctionNames.
        IName thisName = factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_Validate) as IName;
        return thisName;
      }
    }

    // This function cannot be called without a license and we haven't
    // set on of course, so we return true so we can test the code we put into the
    // call back interfaces.
    public bool IsLicensed()
    {
      return true;
    }

    // Return null if no dialog.  Retrun the class ID of your dialog helper if you have a dialog.
    public ESRI.ArcGIS.esriSystem.UID DialogCLSID
    {
      get { return null; }
    }

    // The name of the metadata xml file in \java\classes\metadata
    public string MetadataFile
    {
      get { return METADATA_FILE; }
    }

    // Help context
    public int HelpContext
    {
      get { return HELP_CONTEXT; }
    }

    // Help file
    public string HelpFile
    {
      get { return HELP_FILE; }
    }

    public object GetRenderer(IGPParameter pParam)
    {
      return null;
    }

    #endregion
  }
}
