/*
 * Runs as a COM-visible geoprocessing tool that copies the full metadata XML of a source item onto
 * a target item. CreateParameters defines source, target and a derived output that depends on
 * target. Validate copies the target value into that output before validating. _Execute
 * re-validates, then obtains metadata for source and target through Utils. It reads the source
 * document as XML, loads it into the target's property set and assigns the set back, then tries to
 * refresh the target's item info through a helper created from a ProgID. Every failure before the
 * refresh adds an error and returns, while failures in the refresh step are ignored.
 */
using System;
using System.Reflection;
using System.Runtime.InteropServices;

using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.DataSourcesFile;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.GISClient;
using ESRI.ArcGIS.Carto;


namespace ESRI.ArcGIS.GpMetadataFunctions
{
  /// <summary>
  /// The Guid attribute fixes the COM class identity under which this tool is registered.
  /// </summary>
  [ComVisible(true), Guid("B581A264-E9CD-11DB-8671-740956D89593")]
    public class ImportMetadata : IGPFunction, IGPToolBackground
    {
        private const int HELP_CONTEXT = 2070005;
        private const string HELP_FILE = "ArcInfoMain.chm";
        private const string METADATA_FILE = "metadataimporter_conversion.xml";

        /// <summary>
        /// Each index must match the order in which CreateParameters adds the parameters, because
        /// _Execute and CopyDerived read paramvalues only by position.
        /// </summary>
        private const string PARAM_NAME_INPUT = "source";
        private const int PARAM_NAME_INPUT_INDEX = 0;
        private const string PARAM_NAME_TARGET = "target";
        private const int PARAM_NAME_TARGET_INDEX = 1;     
        private const string PARAM_NAME_OUTPUT = "output";
        private const int PARAM_NAME_OUTPUT_INDEX = 2;

        private IGPUtilities gpUtilities = new GPUtilitiesClass();

        public ImportMetadata()
        {
        }

    #region IGPFunction Members

    private static IArray CreateParameters()
    {
      IArray parameters = new ESRI.ArcGIS.esriSystem.ArrayClass();
      IGPParameterEdit3 param = null;

      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      param.DataType = Utils.GetInputMetadataDataType();
      param.Value = new ESRI.ArcGIS.DataSourcesFile.DEFileClass();
      param.Name = PARAM_NAME_INPUT;
      param.DisplayName = Utils.GetResString("IDS_IMPORT_METADATA_PARAM_INPUT");
      param.Enabled = true;
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionInput;
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeRequired;
      parameters.Add(param);
      
      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      param.DataType = Utils.GetInputMetadataDataType();
      param.Value = new ESRI.ArcGIS.DataSourcesFile.DEFileClass();
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionInput;
      param.DisplayName = Utils.GetResString("IDS_IMPORT_METADATA_PARAM_TARGET");
      param.Enabled = true;
      param.Name = PARAM_NAME_TARGET;
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeRequired;
      parameters.Add(param);

      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      param.DataType = Utils.GetInputMetadataDataType();
      param.Value = new ESRI.ArcGIS.DataSourcesFile.DEFileClass();
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionOutput;
      param.DisplayName = Utils.GetResString("IDS_IMPORT_METADATA_PARAM_OUTPUT");
      param.Enabled = true;
      param.Name = PARAM_NAME_OUTPUT;
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeDerived;
      // Unlike in the publisher tool, the output here depends on target, so it reports the item
      // that receives the metadata, not the source.
      param.AddDependency(PARAM_NAME_TARGET);
      parameters.Add(param);

      return parameters;
    }

    public bool CanRunInBackground
    {
        get
        {
            // The getter returns a constant false and the setter ignores its value, so the tool is
            // foreground only.
            return false;
        }
        set
        {
        }
    }

    public IArray ParameterInfo
        {
            get
            {
                return CreateParameters();
            }
       }

    public ESRI.ArcGIS.Geodatabase.IGPMessages Validate(ESRI.ArcGIS.esriSystem.IArray paramvalues, bool updateValues, IGPEnvironmentManager envMgr)
    {
      // CopyDerived runs first so that the derived output holds the target value when validation
      // runs.
      CopyDerived(paramvalues);
      IGPMessages message = gpUtilities.InternalValidate(CreateParameters(), paramvalues, updateValues, true, envMgr);
      return message;
    }
    
    private void CopyDerived(IArray paramvalues)
    {
      // The target value is cloned and the clone is packed into output. The output therefore names
      // the same item as target without sharing its value object.
      IGPParameter param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_TARGET_INDEX);
      IGPValue value = gpUtilities.UnpackGPValue(param);
      IGPValue target = ((IClone)value).Clone() as IGPValue;
      IGPParameter outparam = (IGPParameter)paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
            
      gpUtilities.PackGPValue(target, outparam);
    }

    public void Execute(ESRI.ArcGIS.esriSystem.IArray paramvalues, ESRI.ArcGIS.esriSystem.ITrackCancel trackcancel, ESRI.ArcGIS.Geoprocessing.IGPEnvironmentManager envMgr, ESRI.ArcGIS.Geodatabase.IGPMessages messages)
    {
      try
      {
        // Exceptions from _Execute are turned into one error message instead of propagating.
        _Execute(paramvalues, trackcancel, envMgr, messages);
      }
      catch (Exception e)
      {
        IGPMessage msg = new GPMessageClass();
        msg.Description = e.Message;
        msg.Type = esriGPMessageType.esriGPMessageTypeError;
        messages.Add(msg);
      }
    }

    private void _Execute(ESRI.ArcGIS.esriSystem.IArray paramvalues, ESRI.ArcGIS.esriSystem.ITrackCancel trackcancel, ESRI.ArcGIS.Geoprocessing.IGPEnvironmentManager envMgr, ESRI.ArcGIS.Geodatabase.IGPMessages message)
    {
      // Validate the input
      IGPMessages validateMsgs = 
          gpUtilities.InternalValidate(CreateParameters(), paramvalues, false, false, envMgr);
      // The validation collection is cast to IGPMessage so that IsError can test the overall
      // result.
      IGPMessage msg = (IGPMessage)validateMsgs;
      if (msg.IsError())
      {
        message.Add(msg);
        return;
      }

      IGPParameter param = null;

      // Get the input parameter
      msg = (IGPMessage)message;
      // msg was just pointed at the tool's own collection. The IsError checks that follow
      // therefore detect errors that the Utils helpers add to message.
      param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
      // The source is read with GetIMetadataFromParameter, while the target is read with
      // GetMetadataFromParameter.
      ESRI.ArcGIS.Geodatabase.IMetadata input = 
        Utils.GetIMetadataFromParameter(param, message);
      if (msg.IsError()) return;

      if (input == null)
      {
        IGPMessage gpmsg = new GPMessageClass();
        gpmsg.Description = "Couldn't retrieve metadata for input!";
        gpmsg.Type = esriGPMessageType.esriGPMessageTypeError;
        message.Add(gpmsg);
        return;
      }

      // Get the target parameter
      param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_TARGET_INDEX);
      // The target parameter is kept as output. Its value's text is later passed as the item path
      // to the info helper.
      IGPParameter output = param;
      ESRI.ArcGIS.Geodatabase.IMetadata target = 
        Utils.GetMetadataFromParameter(param, message);
      if (msg.IsError()) return;

      if (target == null)
      {
        IGPMessage gpmsg = new GPMessageClass();
        gpmsg.Description = "Couldn't retrieve metadata for output!";
        gpmsg.Type = esriGPMessageType.esriGPMessageTypeError;
        message.Add(gpmsg);
        return;
      }

      // get the xml into the file
      IXmlPropertySet2 inset = (IXmlPropertySet2)input.Metadata;
      if (inset == null)
      {
        IGPMessage gpmsg = new GPMessageClass();
        gpmsg.Description = "Input property set was null!";
        gpmsg.Type = esriGPMessageType.esriGPMessageTypeError;
        message.Add(gpmsg);
        return;          
      }
      // GetXml is called with "/", so the whole document is read from the root.
      string xml = inset.GetXml("/");

      // A null or empty result stops the run with an error, so the target's metadata is left
      // untouched.
      if (xml == null || xml.Length == 0)
      {
        IGPMessage gpmsg = new GPMessageClass();
        gpmsg.Description = "Metadata XML was null or empty from property set";
        gpmsg.Type = esriGPMessageType.esriGPMessageTypeError;
        message.Add(gpmsg);
        return;                    
      }

      IXmlPropertySet2 outset = (IXmlPropertySet2)target.Metadata;
      if (outset == null)
      {
        IGPMessage gpmsg = new GPMessageClass();
        gpmsg.Description = "Output property set was null!";
        gpmsg.Type = esriGPMessageType.esriGPMessageTypeError;
        message.Add(gpmsg);
        return;                    
      }

      // SetXml loads the source XML into the target's property set. The set is then handed back
      // through the target's Metadata setter.
      outset.SetXml(xml);
      target.Metadata = outset as IPropertySet;

      try
      {
          
          IGPValue outputValue = output.Value;

          // The helper type is looked up by ProgID at run time. If the lookup or the cast fails,
          // or UpdateDocumentInfo throws, the empty catch swallows the exception. The metadata set
          // just before this block stays in place and no message is added.
          Type gpHelperType = Type.GetTypeFromProgID("esriSearch.GPItemInfoHelper");
          ICartoItemInfoHelper gpHelper = Activator.CreateInstance(gpHelperType) as ICartoItemInfoHelper;
          gpHelper.UpdateDocumentInfo(outputValue.GetAsText(), target.Metadata);
      }
      catch (Exception e)
      {
      }
    }

    public String Name
    {
      get
      {
        // This is the internal tool name. The display name comes from resources.
        return "MetadataImporter";
      }
    }

    public String DisplayName
    {
      get
      {
        return Utils.GetResString("IDS_IMPORT_METADATA_DISP");
      }
    }

    public IName FullName
    {
      get
      {
        MetadataToolsFactory factory = new MetadataToolsFactory();
        // The full name comes from MetadataToolsFactory using the INDEX_ImportMetadata slot.
        IName fn = (IName)factory.CreateGPFunctionNames(MetadataToolsFactory.INDEX_ImportMetadata);
        return fn;
      }
    }

    public bool IsLicensed()
    {
      return true;
    }

    public ESRI.ArcGIS.esriSystem.UID DialogCLSID
    {
        get 
        {
            return null;
        }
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

    #endregion IGPFunction Members


    #region IGPFunction2 Members

    /// <summary>
    /// Returning null means no parameter gets a custom renderer.
    /// </summary>
    public object GetRenderer(IGPParameter pParam)
    {
      return null;
    }

    #endregion

  }
}
