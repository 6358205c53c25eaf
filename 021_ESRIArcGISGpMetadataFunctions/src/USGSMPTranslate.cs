namespace ESRI.ArcGIS.GpMetadataFunctions {
	using System;
	using System.Runtime.InteropServices;

	using ESRI.ArcGIS.Geoprocessing;
	using ESRI.ArcGIS.Geodatabase;
	using ESRI.ArcGIS.esriSystem;
	using ESRI.ArcGIS.DataSourcesFile;
	using Microsoft.Win32;

	/// <summary>
	/// This class permits the execution of the USGS MP application
	/// that installs with ArcGIS Desktop
	/// </summary>
	[Guid("72AF76DF-13F5-338E-A2DA-15C821FBB530")]
	[ComVisible(true)]
	public class USGSMPTranslate : IGPFunction, IGPToolBackground {
		/// <summary>
		/// Create a new USGSMPTranslate object
		/// </summary>
		public USGSMPTranslate() {
		}
		#region Constants

		private const int HELP_CONTEXT = 2070002;
		private const string HELP_FILE = "ArcInfoMain.chm";

		//Name of the xml file containing the tool's name, display name, and display description.
		private const string METADATA_FILE = "USGSMPTranslator_conversion.xml";
		private const string MPConversion_NONE = "mp_input_none";
		private const string MPConversion_TEXT = "mp_input_text";
		private const string MPConversion_HTML = "mp_input_html";
		private const string MPConversion_SGML = "mp_input_sgml";
		private const string MPConversion_XML = "mp_input_xml";
		private const string MPConversion_FAQ = "mp_input_faq";
		private const string MPConversion_DIF = "mp_input_dif";

		private const string DEFAULT_OUTPUT_FUNCTIONNAME = "usgsmptranslate";

		//parameter names
		private const string PARAM_NAME_INPUT = "source";  // must match MP.exe
        /// <summary>
        /// These indexes must follow the order in which CreateParameters adds the parameters:
        /// source 0, config 1, conversion 2, output 3, errors 4. Reordering either side makes every
        /// get_Element lookup read the wrong parameter.
        /// </summary>
        private const int PARAM_NAME_INPUT_INDEX = 0;

		private const string PARAM_NAME_CONVERSION = "conversion";
        private const int PARAM_NAME_CONVERSION_INDEX = 2;
		private const string PARAM_NAME_OUTPUT = "output";  // must match MP.exe
        private const int PARAM_NAME_OUTPUT_INDEX = 3;

		private const string PARAM_NAME_ERRORS = "errors";  // must match MP.exe
        private const int PARAM_NAME_ERRORS_INDEX = 4;

		private const string PARAM_NAME_CONFIG = "config"; // must match MP.exe
        private const int PARAM_NAME_CONFIG_INDEX = 1;
		

		#endregion

		#region Member Variables
		private IGPUtilities gpUtilities = new GPUtilitiesClass();
		#endregion

		#region IGPFunction Members

		/// <summary>
		/// Create and return the array of IGPParameter objects used by this gp tool
		/// </summary>
		/// <returns>the newly created parameters, in order</returns>
		private static IArray CreateParameters() {
			// A new array is built on every call. Validate and Execute compare the incoming values
			// against this fresh template.
			IArray parameterArray = new ESRI.ArcGIS.esriSystem.ArrayClass();
			IGPParameterEdit3 parameter = null;

			// define the input Source parameter
			parameter = new GPParameterClass();
			parameter.DataType = Utils.GetInputMetadataDataType();
			parameter.Value = new DEFileClass();
			parameter.Name = PARAM_NAME_INPUT;
			parameter.DisplayName = Utils.GetResString("IDS_MP_PARAM_INPUT");
			parameter.Enabled = true;
			parameter.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
			parameter.ParameterType = esriGPParameterType.esriGPParameterTypeRequired;
			parameterArray.Add(parameter);

			// define the input config parameter
			parameter = new GPParameterClass();
			parameter.DataType = new DEFileTypeClass();
			parameter.Value = new DEFileClass();
			parameter.Enabled = true;
			parameter.Name = PARAM_NAME_CONFIG;
			parameter.DisplayName = Utils.GetResString("IDS_MP_PARAM_CONFIG");
			parameter.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
			parameter.ParameterType = esriGPParameterType.esriGPParameterTypeOptional;
			parameterArray.Add(parameter);

			// define the conversion type parameter
			parameter = new GPParameterClass();
			parameter.DataType = new GPStringTypeClass();
			IGPString gpString = new GPStringClass();
			// XML is the default conversion, so a new tool run produces XML output unless the user
			// chooses otherwise.
			gpString.Value = MPConversion_XML;
			parameter.Value = (IGPValue)gpString;
			parameter.Domain = GetConversionTypeDomain();
			parameter.Name = PARAM_NAME_CONVERSION;
			parameter.DisplayName = Utils.GetResString("IDS_MP_PARAM_CONVERSTION");
			parameter.Enabled = true;
			parameter.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
			parameter.ParameterType = esriGPParameterType.esriGPParameterTypeOptional;
			parameterArray.Add(parameter);

			// define the output translated parameter
			parameter = new GPParameterClass();
			parameter.DataType = new DEFileTypeClass();
			parameter.Value = new DEFileClass();
			parameter.Direction = esriGPParameterDirection.esriGPParameterDirectionOutput;
			parameter.DisplayName = Utils.GetResString("IDS_MP_PARAM_OUTPUT");
			parameter.Enabled = true;
			parameter.Name = PARAM_NAME_OUTPUT;
			parameter.ParameterType = esriGPParameterType.esriGPParameterTypeOptional;
			parameterArray.Add(parameter);

			// define the output MP ERROR parameter
			parameter = new GPParameterClass();
			parameter.DataType = new DEFileTypeClass();
			parameter.Value = new DEFileClass();
			parameter.Enabled = true;
			parameter.Name = PARAM_NAME_ERRORS;
			parameter.DisplayName = Utils.GetResString("IDS_MP_PARAM_ERROR");
			parameter.Direction = esriGPParameterDirection.esriGPParameterDirectionOutput;
			parameter.ParameterType = esriGPParameterType.esriGPParameterTypeOptional;
			parameterArray.Add(parameter);

			return parameterArray;
		}

		/// <summary>
		/// True if this tool supports background processing. Here we are
		/// running it in process
		/// </summary>
		public bool CanRunInBackground {
			// The tool always runs in process. Setting this property has no effect.
			get { return false; }
			set { }
		}

		public ESRI.ArcGIS.esriSystem.IArray ParameterInfo {
			get { return CreateParameters(); }
		}

		
		/// <summary>
		/// The public entry point only forwards to _Validate.
		/// </summary>
		public IGPMessages Validate(IArray paramvalues, bool updateValues, IGPEnvironmentManager envMgr) {
			return _Validate(paramvalues, updateValues, envMgr);
		}		

		public IGPMessages _Validate(IArray paramvalues, bool updateValues, IGPEnvironmentManager envMgr) {

			// set intelligent defaults if requested
			if (updateValues) {
				// Defaults are only generated while the output path is still empty, so a
				// user-entered path is never overwritten.
				IGPParameterEdit outputParam = (IGPParameterEdit) paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
				string outputPath = gpUtilities.UnpackGPValue(outputParam).GetAsText();
				
				// don't do anything if the output is already set
				if (outputPath == null || outputPath.Length == 0) {
					// setup some defaults
					IGPParameterEdit inputParameter = (IGPParameterEdit) paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
					IGPValue inGPValue = gpUtilities.UnpackGPValue(inputParameter);
					string inputFileString = inGPValue.GetAsText();

					if (inputFileString != null && inputFileString.Length > 0) {
						IGPParameterEdit typeParam = (IGPParameterEdit) paramvalues.get_Element(PARAM_NAME_CONVERSION_INDEX);
						IGPValue typeGPValue = gpUtilities.UnpackGPValue(typeParam);
						string typeString = typeGPValue.GetAsText();

						string defaultFileExtension;
						if (MPConversion_HTML.Equals(typeString)) {
							defaultFileExtension = "html";
						} else if (MPConversion_TEXT.Equals(typeString)) {
							defaultFileExtension = "txt";
						} else if (MPConversion_XML.Equals(typeString)) {
							defaultFileExtension = "xml";
						} else if (MPConversion_FAQ.Equals(typeString)) {
							defaultFileExtension = "html";
						} else if (MPConversion_SGML.Equals(typeString)) {
							defaultFileExtension = "sgml";
						} else if (MPConversion_DIF.Equals(typeString)) {
							defaultFileExtension = "dif";
						} else {
							// Any unrecognised conversion, including the NONE code, gets no
							// extension, so no default output path is suggested.
							defaultFileExtension = null;
						}

						if (defaultFileExtension != null) {
							// The suggested output name is built from the tool name, the input
							// value and the extension. For example, the XML format gives an "xml"
							// extension and FAQ gives "html", because FAQ output is an HTML page.
							Utils.GenerateDefaultOutputValue(envMgr, DEFAULT_OUTPUT_FUNCTIONNAME, (IGPParameter) outputParam, inGPValue, defaultFileExtension);
						}
					}
				}
			} 			
			
			// validate the data-types
			IGPMessages messageList = gpUtilities.InternalValidate(CreateParameters(), paramvalues, updateValues, true, envMgr);
			IGPMessage message = (IGPMessage) messageList;
			if (message.IsError()) {
				return messageList;
			}

			// update the output enabled-ness based on the MP-Conversion type

			IGPParameterEdit conversionParameter = null;
			IGPValue conversionValue = null; 
			string conversionString = null;

			conversionParameter = (IGPParameterEdit) paramvalues.get_Element(PARAM_NAME_CONVERSION_INDEX);
			conversionValue = gpUtilities.UnpackGPValue(conversionParameter);
			conversionString = conversionValue.GetAsText();

			IGPParameterEdit outputParameter = (IGPParameterEdit) paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
			// With no conversion the program is only run to check the metadata. The output file is
			// meaningless then, so the parameter is disabled instead of being required.
			if (MPConversion_NONE.Equals(conversionString)) {
				outputParameter.Enabled = false;
			} else {
				outputParameter.Enabled = true;
			}

			return messageList;
		}
		#region Execute and friends
		/// <summary>
		/// Executes this USGSMPTranslate gp function
		/// </summary>
		/// <param name="paramvalues">array of IGpParameters</param>
		/// <param name="trackcancel">object for cancelling the executing of this tool</param>
		/// <param name="envMgr">GP environment manager</param>
		/// <param name="messages">gp messages</param>
		public void Execute(IArray paramvalues, ITrackCancel trackcancel, IGPEnvironmentManager envMgr, IGPMessages messages) {
			// Any exception escaping the run is turned into a single error message, so failures
			// reach the tool's message list instead of propagating to the geoprocessing framework.
			try {
				PrivateExecute(paramvalues, trackcancel, envMgr, messages);
			} catch (Exception e) {
				IGPMessage m = new GPMessageClass();
				m.Description = e.Message;
				m.Type = esriGPMessageType.esriGPMessageTypeError;
				messages.Add(m);
			}
		}

		#region PrivateExecute and friends

		private void PrivateExecute(IArray paramvalues, ITrackCancel trackcancel, IGPEnvironmentManager envMgr, IGPMessages message) {
			// data-check the incoming parameters
			IGPMessages validatemessage = gpUtilities.InternalValidate(CreateParameters(), paramvalues, false, false, envMgr);
			IGPMessage m = (IGPMessage) validatemessage;
			if (m.IsError()) {
				message.Add(m);
				return;
			}

			IGPParameter param = null;
			IGPValue value = null;

			string outputFileLocation = null, conversionType = null;
			string errorFileLocation = null, configFileLocation = null;
			string outputFileObjectpath = null;

			// get the input metadata file to translate			
            param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
			// The input parameter is turned into a metadata file on disk using the identity
			// stylesheet, so mp.exe always receives a plain file path.
			string inputFileLocation = Utils.GenerateInputMetadataFile(param, validatemessage, true, Utils.GetIdentityXSL());
			if (m.IsError()) {
				message.Add(m);
				return;
			}

			param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_CONVERSION_INDEX);
			value = gpUtilities.UnpackGPValue(param);
			conversionType = value.GetAsText();

			param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
			value = gpUtilities.UnpackGPValue(param);
			outputFileObjectpath = value.GetAsText();

			param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_ERRORS_INDEX);
			value = gpUtilities.UnpackGPValue(param);
			errorFileLocation = value.GetAsText();

			param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_CONFIG_INDEX);
			value = gpUtilities.UnpackGPValue(param);
			configFileLocation = value.GetAsText();

			// set the output file location to be the same as the object path,
			// this tool outputs directly to the OPATH location
			outputFileLocation = outputFileObjectpath;

			System.Diagnostics.Process mpProcess = new System.Diagnostics.Process();
			mpProcess.EnableRaisingEvents = false;

			// get the mp executable				
			string installDir = Utils.GetInstallDir();				
			if (installDir == null) {
				message.Add(new GPMessageClass() {
					Type = esriGPMessageType.esriGPMessageTypeError,
					Description = String.Format(Utils.GetResString("IDS_INSTALLDIR_NOT_FOUND"))
				});
					
				return;
			}

			// The install directory string is joined directly to the relative path, so it must
			// already end with a path separator.
			string mpExecutable = installDir + @"bin\mp.exe";
			if (!System.IO.File.Exists(mpExecutable)) {
				message.Add(new GPMessageClass() {
					Description = String.Format(Utils.GetResString("IDS_MP_NOT_FOUND"), mpExecutable),
					Type = esriGPMessageType.esriGPMessageTypeError
				});
				return;
			}

			// setup the command-line
			mpProcess.StartInfo.FileName = mpExecutable;
			// This starts as null. Appending to a null string in C# treats it as empty, so the
			// first += needs no special case.
			string mpCmdLineArgs = null;

			if (configFileLocation != null && configFileLocation.Length > 0) {
				// Options are appended each followed by a space, and the input file comes last.
				// For example, "-c \"a.cfg\" -e \"err.txt\" -x \"out.xml\" \"in.xml\" ".
				mpCmdLineArgs += "-c " + QuoteArgument(configFileLocation) + " ";
			}

			// The program is always given an error file. When the user names none, a temporary
			// file is used instead and its text is copied into the tool messages below.
			bool hasErrorFileLocation = true;
			if (errorFileLocation != null && errorFileLocation.Length > 0) {
				mpCmdLineArgs += "-e " + QuoteArgument(errorFileLocation) + " ";
			} else {
				hasErrorFileLocation = false;
				// GetTempFileName creates an empty file, so the later read succeeds even when the
				// program writes nothing to it.
				errorFileLocation  = System.IO.Path.GetTempFileName();
				mpCmdLineArgs += "-e " + QuoteArgument(errorFileLocation) + " ";
			}

			// set the appropriate flags for the desired conversion type:
			if (MPConversion_HTML.Equals(conversionType)) {
				mpCmdLineArgs += "-h " + QuoteArgument(outputFileLocation) + " ";
			} else if (MPConversion_TEXT.Equals(conversionType)) {
				mpCmdLineArgs += "-t " + QuoteArgument(outputFileLocation) + " ";
			} else if (MPConversion_XML.Equals(conversionType)) {
				mpCmdLineArgs += "-x " + QuoteArgument(outputFileLocation) + " ";
			} else if (MPConversion_FAQ.Equals(conversionType)) {
				mpCmdLineArgs += "-f " + QuoteArgument(outputFileLocation) + " ";
			} else if (MPConversion_SGML.Equals(conversionType)) {
				mpCmdLineArgs += "-s " + QuoteArgument(outputFileLocation) + " ";
			} else if (MPConversion_DIF.Equals(conversionType)) {
				mpCmdLineArgs += "-d " + QuoteArgument(outputFileLocation) + " ";
			} else if (MPConversion_NONE.Equals(conversionType)) {
				// do nothing
			} else {
				// The coded-value domain normally blocks any other value, but a value passed
				// directly to Execute could still reach this point.
				message.Add(new GPMessageClass() {
					Description = "Illegal conversion type, found: " + conversionType,
					Type = esriGPMessageType.esriGPMessageTypeError
				});
				return;
			}
			mpCmdLineArgs += QuoteArgument(inputFileLocation) + " "; 

			// run the mp
			message.Add(new GPMessageClass() {
				Description = String.Format(Utils.GetResString("IDS_MP_RUNNING"), mpCmdLineArgs),
				Type = esriGPMessageType.esriGPMessageTypeInformative
			});
			mpProcess.StartInfo.Arguments = mpCmdLineArgs;
			try { 
				mpProcess.Start();
			} catch (Exception e) {
				message.Add(new GPMessageClass() {
					Description = e.Message,
					Type = esriGPMessageType.esriGPMessageTypeError
				});
				return;
			}

			// wait until the MP program runs to completion
			mpProcess.WaitForExit();


			// the mp-tool may have returned some errors to the error-file
			// that the user doesn't care about, so should just report them
			// as warnings at worst
			if (!hasErrorFileLocation) { 
				// just copy the error-file to the GP message log
				System.IO.StreamReader errorStream = new System.IO.StreamReader(errorFileLocation);
				string errorString = errorStream.ReadToEnd();
				message.Add(new GPMessageClass() {
					Description = errorString,
					Type = esriGPMessageType.esriGPMessageTypeWarning
				});
			}

			int exitCode = mpProcess.ExitCode;
			// A nonzero exit status from the program is the only condition here that is reported
			// as a tool error.
			if (exitCode != 0) {
				message.Add(new GPMessageClass() {
					Description = String.Format(Utils.GetResString("IDS_MP_EXIT_CODE"), exitCode),
					Type = esriGPMessageType.esriGPMessageTypeError
				});
				return;
			}			
		}

		#endregion

		#endregion

		#endregion

		#region Properties

		/// <summary>
		/// User-usable name of this tool
		/// </summary>
		public string Name {
			// This internal name stays fixed, while the display name comes from resources and can
			// be localised.
			get { return "USGSMPTranslator";}
		}

		/// <summary>
		/// Human-viewable name of this tool
		/// </summary>
		public string DisplayName {
			get {return Utils.GetResString("IDS_USGSMPTRANSLATE_DISP");}
		}

		public IName FullName {
			get {
				MetadataToolsFactory factory = new MetadataToolsFactory();
				// Index 0 is the function name entry the factory returns for this tool.
				IName name = (IName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_MPTranslate);
				return name;
			}
		}

		/// <summary>
		/// Is there a license for this operation?
		/// </summary>
		/// <returns>always true</returns>
		public bool IsLicensed() {
			return true;
		}

		/// <summary>
		/// <see cref="IGPFunction.DialogCLSID"/>
		/// </summary>
		public UID DialogCLSID {
			get {return null;}
		}

		#endregion


		#region IGPMetadata 2.0

		/// <summary>
		/// The bundled resource-file.
		/// </summary>
		public string MetadataFile {
			get { return METADATA_FILE; }
		}


		/// <summary>
		/// The help-context of this function.
		/// </summary>
		public int HelpContext {
			get { return HELP_CONTEXT; }
		}

		/// <summary>
		/// The help-file of this function.
		/// </summary>
		public string HelpFile {
			get { return HELP_FILE; }
		}

		#endregion

		#region Not-Used

		public object GetRenderer(IGPParameter pParam) {
			return null;
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// Each code is the internal value the tool compares against, and each second string is the
		/// label shown to the user. The first entry added, NONE, is the one that skips conversion.
		/// </summary>
		private static IGPDomain GetConversionTypeDomain() {
			IGPCodedValueDomain codedValueDomain = new GPCodedValueDomainClass();
			
			codedValueDomain.AddStringCode(MPConversion_NONE, "NONE");
			codedValueDomain.AddStringCode(MPConversion_XML, "XML");
			codedValueDomain.AddStringCode(MPConversion_HTML, "HTML");
			codedValueDomain.AddStringCode(MPConversion_TEXT, "TEXT");
			codedValueDomain.AddStringCode(MPConversion_FAQ, "FAQ");
			codedValueDomain.AddStringCode(MPConversion_SGML, "SGML");
			codedValueDomain.AddStringCode(MPConversion_DIF, "DIF");

			return (IGPDomain)codedValueDomain;
		}

		/// <summary>
		/// Wraps a file path in double quotes for the command-line,
		/// dropping any quote characters it holds so it stays one argument
		/// </summary>
		private static string QuoteArgument(string value) {
			// Quote characters are removed rather than escaped, so a path can never close its own
			// quotes and split into several arguments. A null value becomes an empty quoted
			// argument ("").
			return "\"" + (value == null ? null : value.Replace("\"", "")) + "\"";
		}

		#endregion
	}
}
