/*
 * Geoprocessing tool that applies an XSLT stylesheet to a metadata source and writes the result to
 * a file. It declares four parameters: source, stylesheet, output and an optional string-or-file
 * argument, and their list order fixes the index constants used to read them. `Validate` checks
 * them and fills a default output path. `Execute` checks them again, gets the source as an XML
 * file, loads the stylesheet and the source, transforms into an in-memory document, replaces
 * resource strings in it, and saves it as UTF-8. Each failure is reported as an error message and
 * stops the run.
 */
namespace ESRI.ArcGIS.GpMetadataFunctions
{
    using System;
    using System.IO;
    using System.Xml;
    using System.Xml.Xsl;
    using System.Text;
    using ESRI.ArcGIS.Geoprocessing;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.esriSystem;

    using System.Runtime.InteropServices;
    using ESRI.ArcGIS.Geometry;
    using ESRI.ArcGIS.DataSourcesFile;
    using ESRI.ArcGIS.Carto;

    [ComVisible(true), Guid("552FCEAA-8F69-11DA-8BDE-F66BAD1E3F3A")]
    public class XSLTranslator : ESRI.ArcGIS.Geoprocessing.IGPFunction, ESRI.ArcGIS.Geoprocessing.IGPToolBackground
    {
        private const int HELP_CONTEXT = 2070004;
        private const string HELP_FILE = "ArcInfoMain.chm";

        private const string METADATA_FILE = "xsltransform_conversion.xml";
        private const string DEFAULT_OUTPUT_FUNCTIONNAME = "xslttransformation";
        private const string OUTPUT_FILE_EXTENSION = "xml";

        /// <summary>
        /// The index constants must match the order in which `CreateParameters` adds the
        /// parameters, since values are read by position.
        /// </summary>
        private const string PARAM_NAME_INPUT = "source";
        private const int PARAM_NAME_INPUT_INDEX = 0;
        private const string PARAM_NAME_XSLT = "xslt";
        private const int PARAM_NAME_XSLT_INDEX = 1;
        private const string PARAM_NAME_OUTPUT = "output";
        private const int PARAM_NAME_OUTPUT_INDEX = 2;
        private const string PARAM_NAME_XSLTPARAM = "xsltparam";
        private const int PARAM_NAME_XSLTPARAM_INDEX = 3;

        private ESRI.ArcGIS.Geoprocessing.IGPUtilities gpUtilities = new ESRI.ArcGIS.Geoprocessing.GPUtilitiesClass();

        public XSLTranslator()
        {
        }

        #region Static Functions

        /// <summary>
        /// Builds a new parameter array on every call; `ParameterInfo`, `Validate` and `Execute`
        /// each get their own copy.
        /// </summary>
        private static IArray CreateParameters()
        {
            IArray parameters = new ESRI.ArcGIS.esriSystem.ArrayClass();
            IGPParameterEdit paramEdit = null;

            // First parameter is the metadata or file to be translated
            paramEdit = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
            // The input accepts whatever data type `Utils` supplies for metadata sources, not only
            // files.
            paramEdit.DataType = Utils.GetInputMetadataDataType();
            paramEdit.Value = new DEFileClass();
            paramEdit.Name = PARAM_NAME_INPUT; //"source"
            paramEdit.DisplayName = Utils.GetResString("IDS_XSL_PARAM_INPUT");//"Metadata_Source";
            paramEdit.Enabled = true;
            paramEdit.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionInput;
            paramEdit.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeRequired;

            parameters.Add(paramEdit);

            // second parameter is the transform file specifying the changes to be made to the source metadata or file
            paramEdit = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
            paramEdit.DataType = new DEFileTypeClass();
            paramEdit.Value = new DEFileClass();
            paramEdit.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionOutput;
            paramEdit.DisplayName = Utils.GetResString("IDS_XSL_PARAM_XSLT");//"XSLT_File";
            paramEdit.Enabled = true;
            paramEdit.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
            paramEdit.Name = PARAM_NAME_XSLT; //"xslt";
            paramEdit.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeRequired;

            parameters.Add(paramEdit);

            // third parameter is the new file being generated from the source metadata
            paramEdit = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
            paramEdit.DataType = new ESRI.ArcGIS.DataSourcesFile.DEFileTypeClass();
            paramEdit.Value = new DEFileClass();
            paramEdit.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionOutput;
            paramEdit.DisplayName = Utils.GetResString("IDS_XSL_PARAM_OUTPUT");//"Tranformed_Output";
            paramEdit.Enabled = true;
            paramEdit.Direction = esriGPParameterDirection.esriGPParameterDirectionOutput;
            paramEdit.Name = PARAM_NAME_OUTPUT;
            paramEdit.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeRequired;

            parameters.Add(paramEdit);

            // fourth parameter specifies additional parameters to the xsl transform
            paramEdit = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
            // The fourth parameter accepts either a string or a file, and starts as an empty
            // string value.
            IGPCompositeDataType compositeDataType = new GPCompositeDataTypeClass();
            IGPDataType stringDataType = new ESRI.ArcGIS.Geoprocessing.GPStringTypeClass();
            IGPDataType fileDataType = new DEFileTypeClass();
            compositeDataType.AddDataType(stringDataType);
            compositeDataType.AddDataType(fileDataType);
            paramEdit.DataType = compositeDataType as IGPDataType;
            paramEdit.Value = new ESRI.ArcGIS.Geoprocessing.GPStringClass();
            paramEdit.Name = PARAM_NAME_XSLTPARAM;
            paramEdit.DisplayName = Utils.GetResString("IDS_XSL_PARAM_XSLTPARAM"); //"XSLT_Parameter";
            paramEdit.Enabled = true;
            paramEdit.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
            // Being optional, this value may come back empty or null; `Execute` turns null into an
            // empty string.
            paramEdit.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeOptional;

            parameters.Add(paramEdit);

            return parameters;
        }

        #endregion Static Functions

        #region IGPFunction Members

        /// <summary>
        /// Always false; the setter ignores any value assigned.
        /// </summary>
        public bool CanRunInBackground
        {
            set
            {
            }
            get
            {
                return false;
            }
        }

        public ESRI.ArcGIS.esriSystem.IArray ParameterInfo
        {
            get
            {
                return CreateParameters();
            }
        }

        /// <summary>
        /// With `updateValues` false this only checks the values; with it true it may also fill in
        /// the output path and check again.
        /// </summary>
        public ESRI.ArcGIS.Geodatabase.IGPMessages Validate(ESRI.ArcGIS.esriSystem.IArray paramvalues, bool updateValues, ESRI.ArcGIS.Geoprocessing.IGPEnvironmentManager envMgr)
        {
            IGPMessages messages = gpUtilities.InternalValidate(CreateParameters(), paramvalues, updateValues, true, envMgr);

            // set the default path on the output parameter
            if (updateValues)
            {
                // A default output path is generated only when a source is given and the output is
                // still empty, so a path the user typed is never overwritten.
                IGPParameterEdit param = (IGPParameterEdit)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
                IGPValue input = gpUtilities.UnpackGPValue(param);
                string source = input.GetAsText();
                if (source != null && source.Length > 0)
                {
                    IGPParameterEdit outputParam = (IGPParameterEdit)paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
                    string output = gpUtilities.UnpackGPValue(outputParam).GetAsText();
                    if (output == null || output.Length == 0)
                    {
                        // The default name is built from "xslttransformation" with an "xml"
                        // extension, based on the environment settings and the input value.
                        Utils.GenerateDefaultOutputValue(envMgr, DEFAULT_OUTPUT_FUNCTIONNAME, (IGPParameter)outputParam, input, OUTPUT_FILE_EXTENSION);
                    } // if
                } // if

                // revalidate, so that messages are refreshed to include the output parameter 
                // which was just updated
                messages = gpUtilities.InternalValidate(CreateParameters(), paramvalues, updateValues, true, envMgr);
            } // if
            // The second validation run is returned, so its messages already cover the generated
            // output path.
            return messages;
        }

        public void Execute(ESRI.ArcGIS.esriSystem.IArray paramvalues, ESRI.ArcGIS.esriSystem.ITrackCancel trackcancel, ESRI.ArcGIS.Geoprocessing.IGPEnvironmentManager envMgr, ESRI.ArcGIS.Geodatabase.IGPMessages messages)
        {
            // Validate the parameters and check for an error
            IGPMessage msg = null;
            // Runs with `updateValues` false, so no default output path is generated here.
            IGPMessages valmsgs = gpUtilities.InternalValidate(CreateParameters(), paramvalues, false, false, envMgr);
            // The message list is also read as a single message, so `IsError` reflects the
            // combined validation result.
            msg = (IGPMessage)valmsgs;
            if (msg.IsError())
            {
                messages.Add(msg);
                return;
            }

            // In order to transform metadata using XSLT, the metadata must be in an XML format.
            // However, source metadata may be non-XML, in which case it must be translated 
            // to XML before performing the transform. This is accomplished using the MetadataTranslator library.
            string sourceMdFile = null;
            string xsltFile = null;
            string oFile = null;
            string xsltParam = null;

            IGPParameter param = null;
            IGPValue gpval = null;

            param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
            sourceMdFile = Utils.GenerateInputMetadataFile(param, valmsgs, true, null);
            // `msg` is the same object passed to `GenerateInputMetadataFile` as `valmsgs`, so this
            // check sees any error that call recorded there.
            if (msg.IsError())
            {
                messages.Add(msg);
                return;
            }

            param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_XSLT_INDEX);
            gpval = gpUtilities.UnpackGPValue(param);
            xsltFile = gpval.GetAsText();

            param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
            gpval = gpUtilities.UnpackGPValue(param);
            oFile = gpval.GetAsText();

            param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_XSLTPARAM_INDEX);
            gpval = gpUtilities.UnpackGPValue(param);
            xsltParam = gpval.GetAsText();

            // `AddParam` below receives an empty string in place of null.
            if (xsltParam == null) { xsltParam = ""; }

            // Verify that the xsl transform file exists
            if (!File.Exists(xsltFile))
            {
                // A missing stylesheet is reported with its path before any loading is tried.
                IGPMessage m = new GPMessageClass();
                m.Description = String.Format(Utils.GetResString("IDS_XSLT_NOT_FOUND"), xsltFile);
                m.Type = esriGPMessageType.esriGPMessageTypeError;
                messages.Add(m);
                return;
            }

            // Create an XSLT processor to provide for XSL transform and initialize it with the 
            // XSL transform stylesheet.
            XslCompiledTransform myXslTransform = null;
            try
            {
                myXslTransform = new XslCompiledTransform();
                XsltSettings settings = new XsltSettings(true, true); // enable the document() function and script blocks
                // Only `XmlException` is turned into a tool message here; other exception types
                // from loading are not caught by this method.
                myXslTransform.Load(xsltFile, settings, new XmlUrlResolver());
            }
            catch (XmlException e)
            {
                IGPMessage m = new GPMessageClass();
                m.Description = String.Format(Utils.GetResString("IDS_XSLT_LOAD"), xsltFile, e.Message);
                m.Type = esriGPMessageType.esriGPMessageTypeError;
                messages.Add(m);
                return;
            }
            
            // Load the source metadata file to be transformed as an XML document
            XmlDocument sourceDoc = null;
            try
            {
                sourceDoc = new XmlDocument();
                // With no resolver, no external resources, such as a referenced DTD, are fetched
                // while the source is loaded.
                sourceDoc.XmlResolver = null;
                sourceDoc.Load(sourceMdFile);
            }
            catch (XmlException e)
            {
                IGPMessage m = new GPMessageClass();
                m.Description = String.Format(Utils.GetResString("IDS_SOURCE_LOAD"), sourceMdFile, e.Message);
                m.Type = esriGPMessageType.esriGPMessageTypeError;
                messages.Add(m);
                return;
            }

            // setup a write to persist the transformation output to the specified output file
            FileStream fs = new FileStream(oFile, System.IO.FileMode.Create, System.IO.FileAccess.Write);
            // The clone copies the stylesheet's output options (indentation, method and so on),
            // while the encoding is forced to UTF-8.
            XmlWriterSettings outputSettings = myXslTransform.OutputSettings.Clone();
            outputSettings.Encoding = System.Text.Encoding.UTF8;
            XmlWriter xWriter = XmlWriter.Create(fs, outputSettings);

            // transform the source metadata document
            try
            {
                // create and initialize an argument list with parameters to pass to the transformation
                XsltArgumentList argsList = new XsltArgumentList();
                // Exposed to the stylesheet as the top-level parameter "gpparam" in no namespace.
                argsList.AddParam("gpparam", "", xsltParam);
                // The same extension functions are registered under two namespaces, each with its
                // own instance, so stylesheets can call them with either prefix.
                argsList.AddExtensionObject("http://www.esri.com/metadata/", new XsltExtFunctions());
                argsList.AddExtensionObject(XsltExtFunctions.RESOURCE_NAMESPACE, new XsltExtFunctions());

                // generate the output metadata using the specified XSL
                XmlDocument output = new XmlDocument();
                // The transform writes into an in-memory document, and the writer is closed at the
                // end of the using block, so the result is complete before resource strings are
                // replaced in it.
                using (XmlWriter writer = output.CreateNavigator().AppendChild())
                {
                    myXslTransform.Transform(sourceDoc, argsList, writer);
                }
                XsltExtFunctions.SubstituteXsltResourceStrings(output);

                // save the output
                output.Save(xWriter);
            }
            catch (Exception e)
            {
                IGPMessage m = new GPMessageClass();
                m.Description = String.Format(Utils.GetResString("IDS_XSLT_TRANSFORM"), xsltFile, e.Message);
                m.Type = esriGPMessageType.esriGPMessageTypeError;
                messages.Add(m);
                return;
            }
            finally
            {
                // Runs on success and on failure; because the file was opened with
                // `FileMode.Create` before the transform, a failed run leaves an empty output
                // file.
                fs.Close();
            } // try
        } // Execute

        public string Name
        {
            get
            {
                // Fixed tool name used by geoprocessing, while `DisplayName` is localized.
                return "XSLTransform";
            }
        }

        public string DisplayName
        {
            get
            {
                return Utils.GetResString("IDS_XSLTRANSFORM_DISP");
            }
        }

        public ESRI.ArcGIS.esriSystem.IName FullName
        {
            get
            {
                MetadataToolsFactory factory = new MetadataToolsFactory();
                // The full name comes from the tools factory entry at `INDEX_XSLTransform`.
                IName fullname = (IName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_XSLTransform);
                return fullname;
            }
        }

        /// <summary>
        /// Always licensed; no licence check is made.
        /// </summary>
        public bool IsLicensed()
        {
            return true;
        }

        /// <summary>
        /// Null means the standard geoprocessing dialog is used; `GetRenderer` likewise returns
        /// null.
        /// </summary>
        public ESRI.ArcGIS.esriSystem.UID DialogCLSID
        {
            get { return null; }
        }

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

        public object GetRenderer(ESRI.ArcGIS.Geoprocessing.IGPParameter pParam)
        {
            return null;
        }

        #endregion
    } // XSLTranslator
} // ESRI.ArcGIS.GpMetadataFunctions
