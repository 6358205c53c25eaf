/*
 * Runs as a COM-visible geoprocessing tool that sends metadata taken from a source to a publishing
 * service. CreateParameters defines seven parameters in a fixed order, and the *_INDEX constants
 * follow that order. Validate first copies the source value into the derived output, then checks
 * every value against a fresh set of definitions. Execute wraps _Execute. _Execute re-validates,
 * reads the strings and the source, builds a Publisher with its helper and a CompositePublisher,
 * extracts datasets and publishes each one through the helper. Failures before the publishing loop
 * end the run with an error, while a failure for one dataset only adds a warning.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Runtime.InteropServices;

using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.DataSourcesFile;
using ESRI.ArcGIS.Geometry;


using ESRI.ArcGIS.GpMetadataFunctions.MDPublisher;

namespace ESRI.ArcGIS.GpMetadataFunctions
{
  /// <summary>
  /// The Guid attribute fixes the COM class identity under which this tool is registered, so
  /// changing it registers a different class.
  /// </summary>
  [ComVisible(true), Guid("A41635EE-91E0-11DA-8BDE-F66BAD1E3F3A")]
  public class IMSMDPublisher : IGPFunction, IGPToolBackground
  {
    // Constant variables
    private const string IDS_INVALID_PUB_SOURCE = "IDS_INVALID_PUB_SOURCE";
    /// <summary>
    /// These are resource keys read through Utils.GetResString. ErrorHandler formats
    /// IDS_INVALID_PUB_SOURCE and IDS_ERROR_PUBDOCID, and _Execute uses IDS_NO_VALID_SOURCES when
    /// CanExtract rejects the input.
    /// </summary>
    private const string IDS_ERROR_PUBDOCID = "IDS_ERROR_PUBDOCID";
    private const string IDS_NO_VALID_SOURCES = "IDS_NO_VALID_SOURCES";

    private const int HELP_CONTEXT = 2070003;
    private const string HELP_FILE = "ArcInfoMain.chm";
    private const string METADATA_FILE = "mdpublisher_conversion.xml";

    /// <summary>
    /// Each index must equal the position at which CreateParameters adds that parameter, because
    /// _Execute and CopyDerived read paramvalues only by position. For example, url is the third
    /// parameter added, so its index is 2.
    /// </summary>
    private const string PARAM_NAME_INPUT = "source";
    private const int PARAM_NAME_INPUT_INDEX = 0;
    private const string PARAM_NAME_PUBLISHER = "publisher";
    private const int PARAM_NAME_PUBLISHER_INDEX = 1;
    private const string PARAM_NAME_URL = "url";
    private const int PARAM_NAME_URL_INDEX = 2;
    private const string PARAM_NAME_SERVICE = "service";
    private const int PARAM_NAME_SERVICE_INDEX = 3;
    private const string PARAM_NAME_USER = "user";
    private const int PARAM_NAME_USER_INDEX = 4;
    private const string PARAM_NAME_PASSWORD = "password";
    private const int PARAM_NAME_PASSWORD_INDEX = 5;
    private const string PARAM_NAME_OUTPUT = "output";
    private const int PARAM_NAME_OUTPUT_INDEX = 6;

    /// <summary>
    /// Validate, _Execute and CopyDerived share this one instance to validate parameters, unpack
    /// values and pack values.
    /// </summary>
    private IGPUtilities gpUtilities = new GPUtilitiesClass();

    /// <summary>
    /// Constructs this IMS Metadata Publisher.
    /// </summary>
    public IMSMDPublisher()
    {
    }

    #region IGPFunction Members

    #region IGPToolBackground Members

    /// <summary>
    /// The getter returns a constant false and the setter discards whatever is assigned, so the
    /// tool never reports that it can run in the background.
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

    #endregion

    /// <summary>
    /// A new array and new parameter objects are built on every call. As a result, ParameterInfo,
    /// Validate and _Execute each work on their own set of definitions.
    /// </summary>
    private static IArray CreateParameters()
    {
      IArray parameters = new ESRI.ArcGIS.esriSystem.ArrayClass();
      IGPParameterEdit3 param = null;

      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      param.DataType = Utils.GetInputMetadataDataType();
      param.Value = new ESRI.ArcGIS.DataSourcesFile.DEFileClass();
      param.Name = PARAM_NAME_INPUT;
      param.DisplayName = Utils.GetResString("IDS_XSL_PARAM_INPUT");
      param.Enabled = true;
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionInput;
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeRequired;
      parameters.Add(param);

      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      // The publisher parameter is typed as a file. _Execute passes its text to the Publisher
      // constructor.
      param.DataType = new ESRI.ArcGIS.DataSourcesFile.DEFileTypeClass();
      param.DisplayName = Utils.GetResString("IDS_PUB_PARAM_PUBLISHER");
      param.Enabled = true;
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionInput;
      param.Name = PARAM_NAME_PUBLISHER;
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeRequired;
      parameters.Add(param);
      
      // The url, service, user and password parameters are optional strings. When UnpackGPValue
      // returns null for one of them, the matching variable in _Execute stays null and is still
      // assigned to the helper.
      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      param.DataType = new GPStringTypeClass();
      param.DisplayName = Utils.GetResString("IDS_PUB_PARAM_URL");
      param.Enabled = true;
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionInput;
      param.Name = PARAM_NAME_URL;
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeOptional;
      parameters.Add(param);
      
      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      param.DataType = new GPStringTypeClass();
      param.DisplayName = Utils.GetResString("IDS_PUB_PARAM_SERVICE");
      param.Enabled = true;
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionInput;
      param.Name = PARAM_NAME_SERVICE;
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeOptional;
      parameters.Add(param);
      
      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      param.DataType = new GPStringTypeClass();
      param.DisplayName = Utils.GetResString("IDS_PUB_PARAM_USER");
      param.Enabled = true;
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionInput;
      param.Name = PARAM_NAME_USER;
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeOptional;
      parameters.Add(param);

      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      param.DataType = new GPStringTypeClass();
      param.DisplayName = Utils.GetResString("IDS_PUB_PARAM_PASSWORD");
      param.Enabled = true;
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionInput;
      param.Name = PARAM_NAME_PASSWORD;
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeOptional;
      parameters.Add(param);
      
      param = new ESRI.ArcGIS.Geoprocessing.GPParameterClass();
      param.DataType = Utils.GetInputMetadataDataType();
      param.Value = new ESRI.ArcGIS.DataSourcesFile.DEFileClass();
      param.Direction = ESRI.ArcGIS.Geoprocessing.esriGPParameterDirection.esriGPParameterDirectionOutput;
      param.DisplayName = Utils.GetResString("IDS_PUB_PARAM_OUTPUT");
      param.Enabled = true;
      param.Name = PARAM_NAME_OUTPUT;
      // Because the output is derived and depends on source, it is never typed by the user.
      // CopyDerived fills it with a clone of the source value.
      param.ParameterType = ESRI.ArcGIS.Geoprocessing.esriGPParameterType.esriGPParameterTypeDerived;
      param.AddDependency(PARAM_NAME_INPUT);
      parameters.Add(param);

      return parameters;
    }

    /// <summary>
    /// Gets the ParameterInfo array for this IMS Metadata publisher.
    /// </summary>
    public IArray ParameterInfo
    {
      get
      {
        // This returns a fresh array on each access, built by CreateParameters.
        return CreateParameters();      
      }
    }

    /// <summary>
    /// Performs validation for this IMS Metadata Publisher.
    /// </summary>
    public IGPMessages Validate(IArray paramvalues, bool updateValues, IGPEnvironmentManager envMgr)
    {
        // CopyDerived must run before InternalValidate so that the derived output already holds
        // the source value when the values are checked.
        CopyDerived(paramvalues);
        // updateValues is passed through unchanged. The fourth argument is true here, while
        // _Execute passes false.
        IGPMessages message = gpUtilities.InternalValidate(CreateParameters(), paramvalues, updateValues, true, envMgr);
        return message;
    }

    /// <summary>
    /// Any exception from _Execute is turned into a single error message, so it does not propagate
    /// to the caller.
    /// </summary>
    public void Execute(IArray paramvalues, ITrackCancel trackcancel, IGPEnvironmentManager envMgr, IGPMessages messages)
    {
      try
      {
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

    private void _Execute(IArray paramvalues, ITrackCancel trackcancel, IGPEnvironmentManager envMgr, IGPMessages messages)
    {
      // Validate the input
      IGPMessages validateMsgs = 
          gpUtilities.InternalValidate(CreateParameters(), paramvalues, false, false, envMgr);
      // The returned collection is cast to IGPMessage so that IsError can test the overall result.
      // On error the whole collection is added as one message and nothing is published.
      IGPMessage msg = (IGPMessage)validateMsgs;
      if (msg.IsError())
      {
        messages.Add(msg);
        return;
      }

      IGPParameter param;
      IGPValue value;
      IGPValue inputValue;

      string serviceURL = null;
      string serviceName = null;
      string username = null;
      string password = null;
      string uriString = null;

      // Each optional string is read by its position. A null unpacked value leaves the variable
      // null.
      param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_URL_INDEX);
      value = gpUtilities.UnpackGPValue(param);
      if (value != null)
          serviceURL = value.GetAsText();
      param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_SERVICE_INDEX);
      value = gpUtilities.UnpackGPValue(param);
      if (value != null)
          serviceName = value.GetAsText();
      param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_USER_INDEX);
      value = gpUtilities.UnpackGPValue(param);
      if (value != null)
      {
          username = value == null ? null : value.GetAsText();
      }
      param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_PASSWORD_INDEX);
      value = gpUtilities.UnpackGPValue(param);
      if (value != null)
      {
          password = value == null ? null : value.GetAsText();
      }

      // The unpacked source is kept as inputValue for CanExtract. Its text becomes uriString,
      // which is resolved to an IName further down.
      param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
      value = gpUtilities.UnpackGPValue(param);
      inputValue = value;
      if (inputValue != null)
      {
          uriString = value == null ? null : value.GetAsText();
      }

      param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_PUBLISHER_INDEX);
      value = gpUtilities.UnpackGPValue(param);
      string publisherName = null;
      if (value != null)
      {
          publisherName = value == null ? null : value.GetAsText();
      }

      // These are declared outside the try block because the publishing loop later uses
      // publishHelper and publisher uses both the composite publisher and the helper.
      IMetadataPublisher publisher = null;
      IList datasets = new ArrayList();
      Publisher publish = null;
      IMetadataPublishHelper publishHelper = null;

        try
        {
            // Any exception while building Publisher, its helper, the composite publisher or the
            // dataset factory is reported as an error and ends the run.
            publish = new Publisher(publisherName);

            publishHelper = publish.GetPublishHelper();
            publishHelper.ServiceURL = serviceURL;
            publishHelper.ServiceName = serviceName;
            publishHelper.Username = username;
            publishHelper.Password = password;

            // The publishers supplied by Publisher are wrapped in one CompositePublisher, so the
            // later CanExtract, SetExtract and ExtractDatasets calls go through that single
            // object.
            publisher = new CompositePublisher(publish.GetPublishers());

        publisher.MetadataDatasetFactory = publish.GetMetadataDatasetFactory();
        }
        catch (Exception e)
        {
            IGPMessage msg2;
            msg2 = new GPMessageClass();
            msg2.Description = e.Message;
            msg2.Type = esriGPMessageType.esriGPMessageTypeError;
            messages.Add(msg2);
            return;
        }
      
      IName name = gpUtilities.GetNameObjectFromLocation(uriString);

      // The value and its resolved IName travel together as one object array. The same array is
      // passed to both CanExtract and SetExtract.
      object[] extract = new object[]{inputValue, name};
      // When CanExtract returns false, a single error is reported and the run ends before anything
      // is extracted or published.
      if (!publisher.CanExtract(extract))
      {
        IGPMessage msg2;
        msg2 = new GPMessageClass();
        msg2.Description = string.Format(Utils.GetResString(IDS_NO_VALID_SOURCES));
        msg2.Type = esriGPMessageType.esriGPMessageTypeError;
        messages.Add(msg2);
        return;
      }

      

      // Called when various extraction issues occur
      ErrorHandler error = new ErrorHandler(messages);
      
      try
      {
        // SetExtract and ErrorHandler must be in place before ExtractDatasets fills datasets.
        publisher.SetExtract(extract);
        publisher.ErrorHandler = error;
        // An exception here ends the run with an error, and nothing is published even if datasets
        // already holds entries.
        publisher.ExtractDatasets(datasets);
      }
      catch (Exception e)
      {
        IGPMessage msg2;
        msg2 = new GPMessageClass();
        msg2.Description = e.Message;
        msg2.Type = esriGPMessageType.esriGPMessageTypeError;
        messages.Add(msg2);
        return;
      }

      // Each dataset is published separately. A response with HasError becomes a warning and calls
      // PublishNotSuccessful on the dataset's source, if it has one. Success calls
      // PublishSuccessful. An exception only adds a warning and leaves the source un-notified, and
      // the loop then moves on to the next dataset.
      foreach (IMetadataDataset dataset in datasets)
      {
        IMetadataPublishResponse response = null;
        try
        {
          response = publishHelper.Publish(dataset);
          if (response.HasError)
          {
            IGPMessage msg2 = new GPMessageClass();
            msg2.Description = response.Error;
            msg2.Type = esriGPMessageType.esriGPMessageTypeWarning;
            messages.Add(msg2);
            if (dataset.Source != null)
            {
              dataset.Source.PublishNotSuccessful();          
            }
          }
          else
          {
            if (dataset.Source != null)
            {
              dataset.Source.PublishSuccessful();          
            }
          }
        }
        catch (Exception e)
        {
          IGPMessage msg2 = new GPMessageClass();
          msg2.Description = e.Message;
          msg2.Type = esriGPMessageType.esriGPMessageTypeWarning;
          messages.Add(msg2);
        }       
      }
    }

    /// <summary>
    /// Helper method to copy derived values per the <see cref="Validate(IArray, bool, IGPEnvironmentManager)"/> method.
    /// </summary>
    /// <param name="paramvalues">The incoming parameters.</param>
    private void CopyDerived(IArray paramvalues)
    {
      // The source value is cloned rather than shared, and the clone is packed into the output
      // parameter. If the source holds a file path, the output then reports the same path as a
      // separate value object.
      IGPParameter param = (IGPParameter)paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
      IGPValue value = gpUtilities.UnpackGPValue(param);
      IGPValue target = ((IClone)value).Clone() as IGPValue;
      
      IGPParameter outparam = (IGPParameter)paramvalues.get_Element(PARAM_NAME_OUTPUT_INDEX);
      gpUtilities.PackGPValue(target, outparam);      
    }

    /// <summary>
    /// Gets the name of this metadata publisher.
    /// </summary>
    public String Name
    {
      get
      {
        // This is the internal tool name. DisplayName supplies the user-facing text from
        // resources.
        return "MDPublisher";
      }
    }

    /// <summary>
    /// Gets the display name for this metadata publisher.
    /// </summary>
    public String DisplayName
    {
      get
      {
          return Utils.GetResString("IDS_AIMSPUBLISH_DISP");
      }
    }

    /// <summary>
    /// Gets the full name of this metadata publisher.
    /// </summary>
    public IName FullName
    {
      get
      {       
        MetadataToolsFactory fac = new MetadataToolsFactory();
        // The full name comes from MetadataToolsFactory using the INDEX_AIMSPublish slot.
        IName fn = (IName)fac.CreateGPFunctionNames(MetadataToolsFactory.INDEX_AIMSPublish);
        return fn;
      }
    }

    /// <summary>
    /// This function is always licensed.
    /// </summary>
    public bool IsLicensed()
    {
        // This returns a constant true, so no license check is ever made.
        return true;        
    }

    /// <summary>
    /// Always returns null since this function doesn't support DialogCLSIDs.
    /// </summary>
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
              // HelpContext is the topic number used together with HELP_FILE.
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

    #endregion

    #region IGPFunction2 Members

    /// <summary>
    /// Returning null means no parameter gets a custom renderer.
    /// </summary>
    public object GetRenderer(IGPParameter pParam)
    {
        return null;
    }

    #endregion

    /// <summary>
    /// ErrorHandler receives callbacks from the publisher during extraction. It turns each one into
    /// a warning in the tool's messages, so these problems do not stop the run on their own.
    /// </summary>
    private class ErrorHandler : IMetadataPublishErrors
    {
      private IGPMessages messages;

      public ErrorHandler(IGPMessages messages)
      {
        this.messages = messages;
      }

      public void InvalidSource(object o)
      {
        IGPMessage msg = new GPMessageClass();
        // The resource string is formatted with the rejected object o as its first argument.
        msg.Description = string.Format(Utils.GetResString(IDS_INVALID_PUB_SOURCE), o);
        msg.Type = esriGPMessageType.esriGPMessageTypeWarning;
        messages.Add(msg);
      }

      public void UnableToWritePublishedDocID()
      {
        IGPMessage msg = new GPMessageClass();
        // The message is taken from the IDS_ERROR_PUBDOCID resource and is added as a warning.
        msg.Description = string.Format(Utils.GetResString(IDS_ERROR_PUBDOCID));
        msg.Type = esriGPMessageType.esriGPMessageTypeWarning;
        messages.Add(msg);
      }
    }
  }
}
