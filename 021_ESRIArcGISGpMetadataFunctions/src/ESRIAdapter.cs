/*
 * Converts one metadata document into another using a translator file, as a geoprocessing tool.
 * ESRITranslate declares four parameters (source, translator, derived output and derived log) and
 * fills in default output and log names during validation. Execute checks the parameters, turns
 * the source into an XML file and opens the translator. A translator that is only an XSLT is
 * applied straight to the output. Otherwise the source is imported into a rule model, optionally
 * with XSLT-produced assertions, then rules are evaluated, validators run, and a template is
 * generated into the output file. GeneratorMessages copies generator problems into the tool's
 * messages, and FileMetadata exposes an XML file as an IMetadata property set.
 */
using System;
using System.Text;
using ESRI.ArcGIS;
using System.Runtime.InteropServices;

using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.DataSourcesFile;
using System.Xml;
using System.Xml.Xsl;
using XPathNavigator = System.Xml.XPath.XPathNavigator;
using System.IO;
using ESRI.ArcGIS.MetadataTranslator;
using ESRI.ArcGIS.MetadataTranslator.Template;
using ESRI.ArcGIS.MetadataTranslator.Schema;
using IO = ESRI.ArcGIS.MetadataTranslator.IO;

namespace ESRI.ArcGIS.GpMetadataFunctions
{
    /// <summary>
    /// A COM-visible geoprocessing function whose parameter order, index constants and Execute
    /// pipeline must stay in step with each other.
    /// </summary>
    [Guid("C6FFC000-6780-350D-908B-15EB7787A0CD")]
    [ComVisible(true)]
    public class ESRITranslate : IGPFunction, IGPToolBackground
    {
        private const int HELP_CONTEXT = 2070001;

        private const string HELP_FILE = "ArcInfoMain.chm";

        private const string METADATA_FILE = "ESRITranslator_conversion.xml";

        // input parameter
        private const string PARAM_NAME_INPUT = "source";
        private const int PARAM_NAME_INPUT_INDEX = 0;

        // translator
        private const string PARAM_NAME_TRANSLATOR = "translator";
        private const int PARAM_NAME_TRANSLATOR_INDEX = 1;

        // logfile
        private const string PARAM_NAME_LOG = "logfile";
        /// <summary>
        /// The log index is 3 and the output index is 2 because CreateParameters adds output before
        /// log; changing either order means changing both.
        /// </summary>
        private const int PARAM_NAME_LOG_INDEX = 3;

        // output file
        private const string PARAM_NAME_OUTPUT = "output";
        private const int PARAM_NAME_OUTPUT_INDEX = 2;

        private const string DEFAULT_OUTPUT_FUNCTIONNAME = "esritranslate";
        private const string OUTPUT_FILE_EXTENSION = "xml";
        private const string LOG_FILE_EXTENSION = "log";

        // utility functions
        private IGPUtilities gpUtilities = new GPUtilitiesClass();

        public ESRITranslate()
        {
        }

        #region IGPFunction members

        /// <summary>
        /// Builds a new parameter array on every call, in the order input, translator, output, log,
        /// which the *_INDEX constants depend on. The output and log parameters are Derived with
        /// empty file values, so Validate fills them in rather than the user having to.
        /// </summary>
        private static IArray CreateParameters()
        {

            IArray paramArray = new ArrayClass();

            IGPParameterEdit3 pParamEdit = null;

            // input file
            pParamEdit = new GPParameterClass();
            pParamEdit.DataType = Utils.GetInputMetadataDataType();

            // Starts the input with an empty file value; the translator parameter below gets no
            // initial value at all.
            pParamEdit.Value = new DEFileClass();
            pParamEdit.Name = PARAM_NAME_INPUT;
            pParamEdit.DisplayName = Utils.GetResString("IDS_TRANSLATOR_PARAM_INPUT");
            pParamEdit.Enabled = true;
            pParamEdit.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
            pParamEdit.ParameterType = esriGPParameterType.esriGPParameterTypeRequired;

            paramArray.Add(pParamEdit);

            // translator
            pParamEdit = new GPParameterClass();
            pParamEdit.DataType = new DEFileTypeClass();
            pParamEdit.Name = PARAM_NAME_TRANSLATOR;
            pParamEdit.DisplayName = Utils.GetResString("IDS_TRANSLATOR_PARAM_TRANSLATOR");
            pParamEdit.Enabled = true;
            pParamEdit.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
            pParamEdit.ParameterType = esriGPParameterType.esriGPParameterTypeRequired;

            paramArray.Add(pParamEdit);

            // output file
            pParamEdit = new GPParameterClass();
            pParamEdit.DataType = new DEFileTypeClass();
            pParamEdit.Value = new DEFileClass();
            pParamEdit.Direction = esriGPParameterDirection.esriGPParameterDirectionOutput;
            pParamEdit.DisplayName = Utils.GetResString("IDS_TRANSLATOR_PARAM_OUTPUT");
            pParamEdit.Enabled = true;
            pParamEdit.Name = PARAM_NAME_OUTPUT;
            // Derived: the value is supplied by Validate from the input rather than entered
            // directly.
            pParamEdit.ParameterType = esriGPParameterType.esriGPParameterTypeDerived;

            paramArray.Add(pParamEdit);

            // log file
            pParamEdit = new GPParameterClass();
            pParamEdit.DataType = new DEFileTypeClass();
            pParamEdit.Value = new DEFileClass();
            pParamEdit.Enabled = true;
            pParamEdit.Name = PARAM_NAME_LOG;
            pParamEdit.DisplayName = Utils.GetResString("IDS_TRANSLATOR_PARAM_LOG");
            pParamEdit.Direction = esriGPParameterDirection.esriGPParameterDirectionOutput;
            pParamEdit.ParameterType = esriGPParameterType.esriGPParameterTypeDerived;

            paramArray.Add(pParamEdit);

            return paramArray;
        }

        /// <summary>
        /// Always reports that the tool cannot run in the background; the setter ignores any value
        /// assigned.
        /// </summary>
        public bool CanRunInBackground
        {
            get
            {
                return false;
            }

            set
            {
            }
        }

        /// <summary>
        /// Hands the host a freshly built array each time, so changes the host makes to it don't
        /// alter later validation, which also rebuilds its own copy.
        /// </summary>
        public IArray ParameterInfo
        {
            get
            {
                IArray paramArray = CreateParameters();
                return paramArray;
            }
        }

        /// <summary>
        /// First runs the standard validation; when updateValues is true it fills in any empty
        /// output and log names from the input and validates again, so the returned messages
        /// reflect the derived values. With updateValues false the first result is returned
        /// unchanged.
        /// </summary>
        public IGPMessages Validate(IArray paramvalues, bool updateValues, IGPEnvironmentManager envMgr)
        {
            // Call utility to validate parameters
            IGPMessages msgs = gpUtilities.InternalValidate(CreateParameters(), paramvalues, updateValues, true, envMgr);

            // Derive the output name
            if (updateValues)
            {
                IGPParameterEdit paramOutput = (IGPParameterEdit)paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
                string outputValue = gpUtilities.UnpackGPValue(paramOutput).GetAsText();
                IGPParameterEdit paramInput = (IGPParameterEdit)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
                IGPValue inputValue = gpUtilities.UnpackGPValue(paramInput);
                string input = inputValue.GetAsText();

                // A name the user already set is kept; a default is made only when output is empty
                // and the input has text. Example: input set, output and log both empty, so output
                // gets a default name with the "xml" extension and log one with the "log"
                // extension.
                if (outputValue == null || outputValue.Length == 0)
                    if (input != null && 0 < input.Length)
                        Utils.GenerateDefaultOutputValue(
                            envMgr,
                            DEFAULT_OUTPUT_FUNCTIONNAME,
                            (IGPParameter)paramOutput,
                            inputValue,
                            OUTPUT_FILE_EXTENSION);

                IGPParameterEdit paramLog = (IGPParameterEdit)paramvalues.get_Element(PARAM_NAME_LOG_INDEX);
                string logValue = gpUtilities.UnpackGPValue(paramLog).GetAsText();

                if (logValue == null || logValue.Length == 0)
                    if (input != null && 0 < input.Length)
                        Utils.GenerateDefaultOutputValue(
                            envMgr,
                            DEFAULT_OUTPUT_FUNCTIONNAME,
                            (IGPParameter)paramLog,
                            inputValue,
                            LOG_FILE_EXTENSION);

                // Refresh based on derived parameters
                msgs = gpUtilities.InternalValidate(CreateParameters(), paramvalues, updateValues, true, envMgr);
            }

            return msgs;
        }

        /// <summary>
        /// Any exception escaping PrivateExecute becomes one error message carrying only the
        /// exception text, so failures are reported to the host rather than thrown.
        /// </summary>
        public void Execute(IArray paramvalues, ITrackCancel trackcancel, IGPEnvironmentManager envMgr, IGPMessages messages)
        {
            try
            {
                PrivateExecute(paramvalues, trackcancel, envMgr, messages);
            }
            catch (Exception e)
            {
                IGPMessage error = new GPMessageClass();
                error.Description = e.Message;
                error.Type = esriGPMessageType.esriGPMessageTypeError;

                messages.Add(error);
            }
        }

        /// <summary>
        /// Runs the translation pipeline. Every early exit adds an error to messages and returns,
        /// and every exit after the log writer is opened also passes that writer to CleanStreams.
        /// </summary>
        private void PrivateExecute(IArray paramvalues, ITrackCancel trackcancel, IGPEnvironmentManager envMgr, IGPMessages messages)
        {
            // Validates without updating values, so nothing is derived at run time; the output and
            // log names are whatever Validate produced earlier.
            IGPMessages msgs = gpUtilities.InternalValidate(CreateParameters(), paramvalues, false, false, envMgr);

            // msg and msgs are the same object, cast so IsError can be asked of the whole
            // collection.
            IGPMessage msg = (IGPMessage)msgs;

            if (msg.IsError())
            {
                messages.Add(msg);
                return;
            }

            IGPParameter param = null;
            IGPValue paramValue = null;

            // translate the input metadata into an xml metadata for further processing
            param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);

            // msgs is passed in, so problems reported while producing the input XML path show up
            // in the IsError check just below through msg.
            string metadataIn = Utils.GenerateInputMetadataFile(param, msgs, true, null);

            if (msg.IsError())
            {
                messages.Add(msg);
                return;
            }

            // get the translator file from the parameter list
            param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_TRANSLATOR_INDEX);
            paramValue = gpUtilities.UnpackGPValue(param);
            string translatorIn = paramValue.GetAsText();

            // A null translator text stops here; an empty one falls through and fails the
            // File.Exists check below.
            if (translatorIn == null)
            {
                IGPMessage error = new GPMessageClass();
                error.Description = Utils.GetResString("IDS_TRANSLATOR_NOT_FOUND");
                error.Type = esriGPMessageType.esriGPMessageTypeError;

                messages.Add(error);
                return;
            }

            // get the output file from the parameter list
            param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
            paramValue = gpUtilities.UnpackGPValue(param);
            string metadataOut = paramValue.GetAsText();

            // get the log file from the parameter list
            param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_LOG_INDEX);
            paramValue = gpUtilities.UnpackGPValue(param);
            string logOut = paramValue.GetAsText();

            Translation translator = null;

            // open the translator
            if (File.Exists(translatorIn))
            {
                // Built from the translator's working path and its file path; the same working
                // path is used later to resolve the output template.
                translator = new Translation(Utils.GetWorkingPath(translatorIn), translatorIn);
            
            }
            else // was it a name or an id to a translator in the maintenance directory
            {
                IGPMessage error = new GPMessageClass();
                error.Description = String.Format("{0}: {1}",
                    Utils.GetResString("IDS_TRANSLATOR_NOT_FOUND"),
                    translatorIn);
                error.Type = esriGPMessageType.esriGPMessageTypeError;

                messages.Add(error);
                return;
            }

            // An XSLT-only translator skips the model entirely: the stylesheet is applied directly
            // from metadataIn to metadataOut, and the method returns whether or not it succeeded.
            // No log file is opened on this path.
            if (translator.XsltOnly)
            {  // It is really a XSLT file. No logic needed.
            	try
                {
                    string xslt = translator.ExtractUrl(translator.XSLT);
                    System.Xml.Xsl.XslCompiledTransform transform = new System.Xml.Xsl.XslCompiledTransform();
                    transform.Load(xslt);
                    FileStream output = new FileStream(metadataOut, FileMode.Create, FileAccess.Write);
                    TextWriter tw = new StreamWriter(output, System.Text.Encoding.UTF8);
                    XmlTextWriter writer = new XmlTextWriter(tw);
                    // Indentation of 2 only takes effect because Formatting is set to Indented on
                    // the next line.
                    writer.Indentation = 2;
                    writer.Formatting = Formatting.Indented;
                    XsltArgumentList argsList = new XsltArgumentList();
                    // Binds XsltExtFunctions to this namespace so the stylesheet can call its
                    // methods as extension functions; the model path below binds the same object
                    // in the same way.
                    argsList.AddExtensionObject("http://www.esri.com/metadata/", new XsltExtFunctions());
                    transform.Transform(metadataIn, argsList, writer);
                    writer.Close();
                }
                catch (Exception e)
                {
                    IGPMessage error = new GPMessageClass();
                    error.Description = e.Message;
                    error.Type = esriGPMessageType.esriGPMessageTypeError;

                    messages.Add(error);
                }
                return;
            }

            // transform the input metadata according to the translator if needed
            bool transforming = (translator.XSLT != null && 0 < translator.XSLT.Length);
            StringWriter metadataInXsltOut = null;

            if (transforming)
            {
                metadataInXsltOut = new StringWriter();

                // load the xslt
                string xsltUrl = translator.ExtractUrl(translator.XSLT);
                XslCompiledTransform xslt = null;

                try
                {
                    xslt = new XslCompiledTransform();
                    // Only XmlException is caught here; other load failures propagate to Execute's
                    // catch and are reported with their bare message.
                    xslt.Load(xsltUrl);
                }
                catch (System.Xml.XmlException e)
                {
                    IGPMessage error = new GPMessageClass();
                    error.Description = String.Format(Utils.GetResString("IDS_XSLT_LOAD"), xsltUrl, e.Message);
                    error.Type = esriGPMessageType.esriGPMessageTypeError;

                    messages.Add(error);
                    return;
                }

                // load the metadata (xml file for now, could be needs support for other types)s
                XmlDocument doc = null;

                try
                {
                    doc = new XmlDocument();
                    // With no resolver, external references in the source document such as DTDs
                    // are not fetched while loading.
                    doc.XmlResolver = null;
                    doc.Load(metadataIn);
                }
                catch (System.Xml.XmlException e)
                {
                    IGPMessage error = new GPMessageClass();
                    error.Description = String.Format(Utils.GetResString("IDS_SOURCE_LOAD"), metadataIn, e.Message);
                    error.Type = esriGPMessageType.esriGPMessageTypeError;

                    messages.Add(error);
                    return;
                }

                // apply translator
                XmlWriter atw = new XmlTextWriter(metadataInXsltOut);

                try
                {
                    XsltArgumentList argsList = new XsltArgumentList();
                    argsList.AddExtensionObject("http://www.esri.com/metadata/", new XsltExtFunctions());
                    // The transform output accumulates in metadataInXsltOut as text, which is read
                    // back later as assertions for the model. Any exception is reported with the
                    // stylesheet location.
                    xslt.Transform(doc, argsList, atw);
                }
                catch (Exception e)
                {
                    IGPMessage error = new GPMessageClass();
                    error.Description = String.Format(Utils.GetResString("IDS_XSLT_TRANSFORM"), xsltUrl, e.Message);
                    error.Type = esriGPMessageType.esriGPMessageTypeError;

                    messages.Add(error);
                    return;
                }
            }

            // setup the log for subsequent modules to use for their logging
            TextWriter logWriter = null;

            // Chooses the log path: a user-supplied value, else the translator's LogFile, else a
            // new temporary file. Example: empty log parameter with no translator LogFile, so a
            // temp file is used; because the file is opened in Append mode, an existing log grows
            // rather than being replaced.
            logOut = (logOut != null && (0 < logOut.Length))
                ? logOut
                : ((translator.LogFile != null) ? translator.LogFile : System.IO.Path.GetTempFileName());

            // setup the log file with appender
            FileStream logStream = new FileStream(logOut, FileMode.Append, FileAccess.Write);
            logWriter = new StreamWriter(logStream);

            // Routes subsequent LogFactory logging into this writer; from here on every exit must
            // dispose the writer through CleanStreams.
            LogFactory.ConfigureAppender(logWriter);

            // create a log for subsequent processes to use
            ILog log = LogFactory.CreateLog("ESRITranslator");
            // The translator's level wins when it has one; otherwise the level is set to 2.
            if (translator.LogLevel != null)
                LogFactory.SetLogLevel(translator.LogLevel);
            else
                LogFactory.Level = 2;

            // create a model to track the transformation
            // variables available here are those provided by the import modules
            // for now, we need to create this concrete stuff
            IModelFactory modelFactory = new ModelFactory();
            IModel model = modelFactory.CreateModel();

            // The base64 source relation is added only when the model supports extension and the
            // input file yields base64 text.
            if (model is IExtendLogic)
                createBase64Predicate((IExtendLogic)model, metadataIn);

            // ok, now setup the log object so the model can output information
            // for tracing models that don't provide much feedback on their own
            ((ISolver)model).Tracer = new TracerLog(log);

            log.Info("Starting translation...");

            //  call import on the translation for this metadata to populate the model
            log.Info("Reading imports into model...");
            // The tee forwards each assertion error both to the log and to assertionErrors. The
            // same handler serves the import and the XML read below, so both feed one collector.
            IO.AssertionErrorHandlerLog errorLog = new IO.AssertionErrorHandlerLog(log, false);
            IO.AssertionReaderErrors assertionErrors = new IO.AssertionReaderErrors(false);
            IO.AssertionErrorHandlerTee errorHandler = new IO.AssertionErrorHandlerTee(errorLog, assertionErrors);

            try
            {
                // Import populates the model from the translator's import modules before any
                // transformed assertions are added.
                translator.Import(model, errorHandler);
            }
            catch (Exception e)
            {
                IGPMessage error = new GPMessageClass();
                error.Description = e.Message;
                error.Type = esriGPMessageType.esriGPMessageTypeError;

                messages.Add(error);
                CleanStreams(logWriter);
                return;
            }

            // apply any transformation if needed
            if (metadataInXsltOut != null)
            {
                // This block runs only when an XSLT produced output; the assertionErrors check
                // sits inside it, so errors collected during import alone don't stop a run that
                // has no XSLT.
                log.Info("Reading transformed metadata into model...");

                // create a model to model the transform
                string assertions = metadataInXsltOut.ToString();

                // The full assertion text is logged only when debug is enabled, since it can be
                // the whole transformed document.
                if (log.IsDebugEnabled) log.Debug("Assertions:\n" + assertions);

                try
                {
                    IO.AssertionXmlReader xml = new IO.AssertionXmlReader((IAssert)model);
                    xml.ErrorHandler = errorHandler;
                    // Parses the transformed text as assertions into the model through its IAssert
                    // side; errors go to the tee rather than always throwing.
                    xml.Read(new XmlTextReader(new StringReader(assertions)));
                }
                catch (Exception e2)
                {
                    IGPMessage error = new GPMessageClass();
                    error.Description = String.Format(Utils.GetResString("IDS_MODEL_CREATE_ERROR"), e2.Message);
                    error.Type = esriGPMessageType.esriGPMessageTypeError;

                    messages.Add(error);
                    CleanStreams(logWriter);
                    return;
                }

                // Even when Read finishes without throwing, any collected assertion error aborts
                // the run, reported with an empty detail string.
                if (assertionErrors.HasErrors)
                {
                    IGPMessage error = new GPMessageClass();
                    error.Description = String.Format(Utils.GetResString("IDS_MODEL_CREATE_ERROR"), "");
                    error.Type = esriGPMessageType.esriGPMessageTypeError;
                    
                    messages.Add(error);
                    CleanStreams(logWriter);
                    return;
                }
            }

            // Rules are evaluated once, after imports and assertions are loaded and before
            // validation and generation read the model.
            model.EvaluateRules();

            // Validation runs only when the translator declares validators.
            if (translator.Validators.Length != 0)
            {
                ValidationErrors validationErrors = new ValidationErrors(false);
                // Passes true as the last argument only for StopOnErrors Any, the same flag given
                // to the generator wrappers below.
                ValidationMessages errorMessages = new ValidationMessages(validationErrors, messages, TranslatorStopOnErrors.Any == translator.StopOnErrors);
                try
                {
                    translator.Validate(model, errorMessages);
                }
                catch (Exception e)
                {
                    IGPMessage error = new GPMessageClass();
                    error.Description = String.Format(Utils.GetResString("IDS_MODEL_CREATE_ERROR"), e.Message);
                    error.Type = esriGPMessageType.esriGPMessageTypeError;

                    messages.Add(error);
                    CleanStreams(logWriter);
                    return;
                }

                if (validationErrors.HasError)
                {
                    // Validation errors stop the run for StopOnErrors Yes or Any; with No, they
                    // are passed over and generation still proceeds.
                    if (TranslatorStopOnErrors.Yes == translator.StopOnErrors || TranslatorStopOnErrors.Any == translator.StopOnErrors)
                    {
                        IGPMessage error = new GPMessageClass();
                        error.Description = String.Format(Utils.GetResString("IDS_VALIDATION_FAILED"));
                        error.Type = esriGPMessageType.esriGPMessageTypeError;

                        messages.Add(error);
                        CleanStreams(logWriter);
                        return;
                    }
                }
            }

            // export the translated metadata
            string metadataOutTransform = translator.Template;
            // The template named by the translator is located relative to the translator's working
            // path.
            TemplateUrl template = new TemplateUrl(Utils.GetWorkingPath(translatorIn), metadataOutTransform);
            GeneratorObserverLog observer = new GeneratorObserverLog(log, (TranslatorStopOnErrors.Any == translator.StopOnErrors));
            // GeneratorMessages wraps the logging observer, so each generator problem goes to both
            // the log and the tool messages; with StopOnErrors Any these are errors, otherwise
            // warnings.
            GeneratorMessages genMessages = new GeneratorMessages(observer, messages, (TranslatorStopOnErrors.Any == translator.StopOnErrors));

            try
            {
                // With no output name, the result goes to a new temporary file.
                if (metadataOut == null || metadataOut.Length == 0)
                    metadataOut = System.IO.Path.GetTempFileName();

                FileStream output = new FileStream(metadataOut, FileMode.Create, FileAccess.Write);
                TextWriter tw = new StreamWriter(output, System.Text.Encoding.UTF8);
                XmlTextWriter writer = new XmlTextWriter(tw);
                writer.Indentation = 2;
                writer.Formatting = Formatting.Indented;
                Generator generator = new Generator(writer);
                generator.Observer = genMessages;
                generator.Solver = (ISolver)model;

                generator.Generate(template);
                // Closing the text writer before the file stream flushes the generated XML into
                // the file.
                tw.Close();
                output.Close();

                // Adds a single summary after generation: a warning when StopOnErrors is No, an
                // error for Yes or Any.
                if (observer.HasErrors)
                {
                    IGPMessage error = new GPMessageClass();
                    error.Description = "Generator had errors.";
                    if (TranslatorStopOnErrors.No == translator.StopOnErrors)
                        error.Type = esriGPMessageType.esriGPMessageTypeWarning;
                    else
                        error.Type = esriGPMessageType.esriGPMessageTypeError;

                    messages.Add(error);
                }
            }
            catch (Exception e)
            {
                IGPMessage error = new GPMessageClass();
                error.Description = String.Format(Utils.GetResString("IDS_GENERATION_ERROR"), e.Message);
                error.Type = esriGPMessageType.esriGPMessageTypeError;

                messages.Add(error);
            }
            finally
            {
                // The log writer is released on both success and failure of generation.
                CleanStreams(logWriter);
            }
        }
        /// <summary>
        /// Disposes the log writer and swallows any failure, so cleanup never replaces the error
        /// already reported. A null writer is ignored.
        /// </summary>
        void CleanStreams(System.IO.TextWriter tw)
        {
            if (tw != null)
                try
                {
                    tw.Dispose();
                }
                catch (Exception) { }
        }

        /// <summary>
        /// Adds a relation type carrying the input file's embedded base64 content and its MD5
        /// digest so rules can refer to the source metadata. When no base64 text is found, nothing
        /// is added, although the digest has already been computed.
        /// </summary>
        private void createBase64Predicate(IExtendLogic model, string filename)
        {
            string b64 = Utils.ExtractBase64FromTextFile(filename);
            string md5 = Utils.ExractMD5DigestFromFile(filename);

            if (b64 == null) return;

            TypeDef type = new TypeDef("http://www.esri.com/metadata/translator/ctrl/",
                "base64sourcemetadata");
            type.Solver = new ESRI.ArcGIS.MetadataTranslator.BuiltIns.Base64SourcePredicate(b64, "source_metadata.xml",
                "original metadata", md5);

            model.AddRelation(type);
        }
        #endregion

        #region IGPFunction2 members

        /// <summary>
        /// Returns the function name that the metadata tools factory creates at this tool's index.
        /// </summary>
        public ESRI.ArcGIS.esriSystem.IName FullName
        {
            get
            {
                MetadataToolsFactory factory = new MetadataToolsFactory();
                IName name = (IName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_ESRITranslate);
                return name;
            }
        }

        public string Name
        {
            get
            {
                return "ESRITranslator";
            }
        }


        public string DisplayName
        {
            get
            {
                return Utils.GetResString("IDS_ESRITRANSLATE_DISP");
            }
        }

        /// <summary>
        /// Always reports the tool as licensed.
        /// </summary>
        public bool IsLicensed()
        {
            return true;
        }

        /// <summary>
        /// Null means no custom dialog is supplied for the tool.
        /// </summary>
        public UID DialogCLSID
        {
            get { return null; }
        }

        #endregion


        #region IGPFunctionHelp members

        public string MetadataFile
        {
            get
            {
                return METADATA_FILE;
            }
        }

        public int HelpContext
        {
            get
            {
                return HELP_CONTEXT;
            }
        }

        public string HelpFile
        {
            get
            {
                return HELP_FILE;
            }
        }

        /// <summary>
        /// Returns null for every parameter, so no renderer is provided.
        /// </summary>
        public object GetRenderer(IGPParameter pParam)
        {
            return null;
        }

        #endregion
    }

    /// <summary>
    /// Exposes an XML file as IMetadata: reading uses an XmlPropertySet loaded from the file, and
    /// setting replaces that set and writes its XML back to the same file.
    /// </summary>
    public class FileMetadata : IMetadata
    {
        XmlPropertySet propSet;
        string filename;

        public FileMetadata(string filename)
        {
            this.filename = filename;

            XmlDocument doc = new XmlDocument();
            // With no resolver, external references in the file are not fetched while loading.
            doc.XmlResolver = null;
            doc.Load(filename);

            // This is a hack to see if I can make this work
            StringWriter swriter = new StringWriter();
            XmlWriter xwriter = new XmlTextWriter(swriter);
            // The document is serialized to a string because SetXml takes XML text rather than a
            // document.
            doc.WriteTo(xwriter);

            // This local shadows the propSet field; the field is only assigned at the end of the
            // constructor.
            XmlPropertySet propSet = new XmlPropertySetClass();
            ((IXmlPropertySet2)propSet).SetXml(swriter.ToString());

            this.propSet = propSet;
        }

        public override string ToString()
        {
            return filename;
        }

        #region IMetadata Members

        /// <summary>
        /// Getting returns the stored set. Setting casts the value to XmlPropertySet, stores it,
        /// then overwrites the file with the XML from the root path. A failed cast or write goes to
        /// WriteError; a write failure leaves the new set already stored.
        /// </summary>
        public ESRI.ArcGIS.esriSystem.IPropertySet Metadata
        {
            get
            {
                return propSet as IPropertySet;
            }
            set
            {
                try
                {
                    propSet = (XmlPropertySet)value;
                    String xmlString = ((IXmlPropertySet2)propSet).GetXml("/");

                    TextWriter writer = new StreamWriter(filename);
                    writer.Write(xmlString);
                    writer.Close();
                }
                catch (System.Exception e)
                {
                    WriteError(e.Message);
                }
            }
        }

        /// <summary>
        /// Does nothing by default; subclasses can override it to report failures from the Metadata
        /// setter.
        /// </summary>
        protected virtual void WriteError(string message)
        {
            // do nothing
            // the output log could be written to here
        }

        /// <summary>
        /// Synchronization is ignored for a plain file.
        /// </summary>
        public void Synchronize(esriMetadataSyncAction action, int interval)
        {
            //do nothing
        }

        #endregion
    }

    /// <summary>
    /// Decorates another generator observer. Goal and element callbacks pass straight through,
    /// while error and required-field failures are also added to the geoprocessing messages. Every
    /// boolean result comes from the decorated observer.
    /// </summary>
    class GeneratorMessages : IGeneratorObserver
    {
        IGeneratorObserver decorated;
        IGPMessages messages;
        bool stopOnError;

        public GeneratorMessages(IGeneratorObserver decorated, IGPMessages messages, bool stopOnError)
        {
            this.decorated = decorated;
            this.messages = messages;
            this.stopOnError = stopOnError;
        }

        #region IGeneratorObserver Members

        public bool FailedGoal(GoalNode goal)
        {
            return decorated.FailedGoal(goal);
        }

        public void GenerateElement(TemplateElement elem)
        {
            decorated.GenerateElement(elem);
        }

        public bool GenerateError(ESRI.ArcGIS.MetadataTranslator.Template.Generator.ErrorCode errorCode, ITemplateNode node, Solutions solutions)
        {
            IGPMessage msg = new GPMessageClass();
            string message = GeneratorObserverLog.GetErrorMessage(errorCode, node, solutions);
            msg.Description = message.Trim();
            // stopOnError is true only for StopOnErrors Any, so with Yes or No these per-node
            // messages are warnings and only the run's summary can be an error.
            msg.Type = stopOnError ? esriGPMessageType.esriGPMessageTypeError : esriGPMessageType.esriGPMessageTypeWarning;

            messages.Add(msg);

            // The message is added before delegating, so it appears whatever the decorated
            // observer returns.
            return decorated.GenerateError(errorCode, node, solutions);
        }

        public void GenerateGoal(GoalNode goal, Solutions solutions)
        {
            decorated.GenerateGoal(goal, solutions);
        }

        public bool GenerateRequiredFailure(ITemplateNode node, string variableName)
        {
            IGPMessage msg = new GPMessageClass();
            string message = GeneratorObserverLog.GetRequiredErrorMessage(node, variableName);
            msg.Description = message.Trim();
            msg.Type = stopOnError ? esriGPMessageType.esriGPMessageTypeError : esriGPMessageType.esriGPMessageTypeWarning;

            messages.Add(msg);

            // The required-variable message is likewise added first, then the decorated observer's
            // answer is returned unchanged.
            return decorated.GenerateRequiredFailure(node, variableName);
        }

        #endregion
    }
}
