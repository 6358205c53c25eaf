/*
 * Exposes metadata synchronization as a geoprocessing tool with three parameters: an input
 * metadata source, a synchronization type chosen from six coded strings, and a derived output.
 * Validate first copies the input value into the output parameter, then validates against freshly
 * built parameter definitions. Execute validates again and opens the source metadata. It then maps
 * the type string to a synchronization action and synchronizes only editable metadata. Last, it
 * tries to refresh the item's catalog information, ignoring any failure there.
 */
using ESRI.ArcGIS.Geoprocessing;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.DataSourcesFile;
using ESRI.ArcGIS.esriSystem;
using System;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.GpMetadataFunctions
{
	#region .NET COM class registration
	[ComVisible(true)]
	[Guid("94b50f58-88a5-48f8-b894-14ad58b9a5ba")]
	#endregion
	public class Synchronizer : IGPFunction, IGPToolBackground
	{	
		//Constants
		private const string Sync_Accessed = "sync_accessed";
		private const string Sync_Always = "sync_always";
		private const string Sync_Created = "sync_created";
		private const string Sync_NotCreated = "sync_notcreated";
		private const string Sync_Overwrite = "sync_overwrite";
		private const string Sync_Selective = "sync_selective";

		/// <summary>
		/// The index constants must match the order in which CreateParameters adds parameters:
		/// source is element 0, synctype 1 and output 2. Validate, CopyDerived and Execute read
		/// parameters by these indexes.
		/// </summary>
		private const string PARAM_NAME_INPUT = "source";
		private const int PARAM_NAME_INPUT_INDEX = 0;
		private const string PARAM_NAME_SYNCTYPE = "synctype";
		private const int PARAM_NAME_SYNCTYPE_INDEX = 1;
		private const string PARAM_NAME_OUTPUT = "output";
		private const int PARAM_NAME_OUTPUT_INDEX = 2;
		/// <summary>
		/// One utilities instance per tool object, shared by Validate, CopyDerived and Execute for
		/// validating and for packing and unpacking parameter values.
		/// </summary>
		private IGPUtilities gpUtilities = new GPUtilitiesClass();

		public Synchronizer()
		{
		}

		#region GP Function Members
		private const int  HELP_CONTEXT = 2070007;
		private const string HELP_FILE = "ArcInfoMain.chm";
		private const string METADATA_FILE = "synchronizemetadata_conversion.xml";

		/// <summary>
		/// Builds a new array of parameter definitions on every call, and ParameterInfo, Validate
		/// and Execute each call it, so no two callers get the same definition objects.
		/// </summary>
		private static IArray CreateParameters()
		{
			IArray parameters = new ArrayClass();
			IGPParameterEdit param = null;

			//source (for implicit paramter)
			param = new GPParameterClass();
			param.DataType = Utils.GetInputMetadataDataType();
			param.Value = new DEFileClass();
			param.Name = PARAM_NAME_INPUT;
			param.DisplayName = Utils.GetResString("IDS_SYNC_PARAM_INPUT");
			param.Enabled = true;
			param.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
			param.ParameterType = esriGPParameterType.esriGPParameterTypeRequired;
			parameters.Add(param);

			//synctype for explicit parameter
			param = new GPParameterClass();
			param.DataType = new GPStringTypeClass();

			IGPString gpvalue = new GPStringClass();
			// The default text must be one of the codes added by GetSyncTypeDomain, or validation
			// against the domain would reject it.
			gpvalue.Value = Sync_Always;
			param.Value = (IGPValue) gpvalue;

			param.Domain = GetSyncTypeDomain();

			param.Name = PARAM_NAME_SYNCTYPE;
			param.DisplayName = Utils.GetResString("IDS_SYNC_PARAM_SYNCTYPE");
			param.Enabled = true;
			param.Direction = esriGPParameterDirection.esriGPParameterDirectionInput;
			param.ParameterType = esriGPParameterType.esriGPParameterTypeRequired;
			parameters.Add(param);

			//output for explicit parameter
			param = new GPParameterClass();
			param.DataType = Utils.GetInputMetadataDataType();
			param.Value = new DEFileClass();
			param.Name = PARAM_NAME_OUTPUT;
			param.DisplayName = Utils.GetResString("IDS_SYNC_PARAM_OUTPUT");
			param.Enabled = true;
			param.Direction = esriGPParameterDirection.esriGPParameterDirectionOutput;
			// The output is derived: it depends on the source parameter and receives its value
			// from CopyDerived during validation.
			param.ParameterType = esriGPParameterType.esriGPParameterTypeDerived;
			param.AddDependency(PARAM_NAME_INPUT);
			parameters.Add(param);

			return parameters;
		}
		public bool CanRunInBackground
		{
			get{return false;}
			// The setter discards the value, so the tool always reports that it cannot run in the
			// background.
			set{} 
		}

		public IArray ParameterInfo
		{
			get {return CreateParameters();} 
		}

		public IGPMessages Validate(IArray paramvalues, bool updateValues, IGPEnvironmentManager envMgr)
		{
			// The copy runs before InternalValidate, so the derived output already holds the
			// source value when the parameters are checked.
			CopyDerived(paramvalues);
			IGPMessages messages = gpUtilities.InternalValidate (CreateParameters(), paramvalues, updateValues, true, envMgr);
			return messages;
		}

		private void CopyDerived(IArray paramvalues)
		{
			IGPParameter inputFGDC = (IGPParameter) paramvalues.get_Element (PARAM_NAME_INPUT_INDEX);
			IGPValue inGPValue = gpUtilities.UnpackGPValue (inputFGDC);
			// Cloning gives the output its own value object instead of the same instance the
			// source parameter holds.
			IGPValue inCopy = (IGPValue) ((IClone) inGPValue).Clone ();

			IGPParameter synchronizedMetadata = (IGPParameter) paramvalues.get_Element (PARAM_NAME_OUTPUT_INDEX);
			gpUtilities.PackGPValue(inCopy, synchronizedMetadata);
		}

		public void Execute(IArray paramvalues, ITrackCancel trackcancel, IGPEnvironmentManager envMgr, IGPMessages messages)
		{
			IGPMessage message = null;
			//open required parameters
			IGPMessages gpMessages = gpUtilities.InternalValidate (CreateParameters(), paramvalues, false, false, envMgr);
			message = (IGPMessage) gpMessages;
			if (message.IsError())
			{
				messages.Add(message);
				return;
			}

			string syncType = null;
			IGPParameter sourceParam = null;
			IGPParameter synctypeParam = null;
			IGPValue gpValue = null;

			//get source
			sourceParam = (IGPParameter) paramvalues.get_Element(PARAM_NAME_INPUT_INDEX);
			IMetadata sourceMetadata = Utils.GetIMetadataFromParameter(sourceParam, gpMessages);
			// message is the same object as gpMessages, which was passed to the helper, so this
			// rechecks that object's error state after the source is opened.
			if (message.IsError())
			{
				messages.Add(message);
				return;
			}

			//get synchronization type
			synctypeParam = (IGPParameter) paramvalues.get_Element(PARAM_NAME_SYNCTYPE_INDEX);
			gpValue = gpUtilities.UnpackGPValue(synctypeParam);
			syncType = gpValue.GetAsText();
			
			// Overwrite is the default when the text matches none of the six constants:
			// "sync_created" maps to esriMSACreated, while an unrecognized string keeps overwrite.
			// The comparisons are exact and case-sensitive.
			esriMetadataSyncAction action = esriMetadataSyncAction.esriMSAOverwrite;
			if (Sync_Accessed.Equals(syncType)) 
			{
				action = esriMetadataSyncAction.esriMSAAccessed;
			}
			else if (Sync_Always.Equals(syncType))
			{
				action = esriMetadataSyncAction.esriMSAAlways;
			}
			else if (Sync_Created.Equals(syncType))
			{
				action = esriMetadataSyncAction.esriMSACreated;
			}
			else if (Sync_NotCreated.Equals(syncType))
			{
				action = esriMetadataSyncAction.esriMSANotCreated;
			}
			else if (Sync_Overwrite.Equals(syncType))
			{
				action = esriMetadataSyncAction.esriMSAOverwrite;
			}
			else if (Sync_Selective.Equals(syncType))
			{
				action = esriMetadataSyncAction.esriMSASelective;
			}

			// Synchronizing is only attempted on editable metadata; any exception it throws is
			// reported as an error message.
			if (sourceMetadata is IMetadataEdit && ((IMetadataEdit) sourceMetadata).CanEditMetadata)
			{
				try
				{
					sourceMetadata.Synchronize(action, 0);
				}
				catch (Exception ex) 
				{
					IGPMessage syncError = new GPMessageClass();
					syncError.Type = esriGPMessageType.esriGPMessageTypeError;
					syncError.Description = ex.Message;
					messages.Add(syncError);
				}
			}

			// Update GPItemInfo in ArcCatalog.
			try
			{
				// Any failure in this block is absorbed by the empty catch and never reaches the
				// tool's messages. This includes an unresolvable ProgID, where GetTypeFromProgID
				// returns null, and a created object that is not an ICartoItemInfoHelper.
				IGPValue value = sourceParam.Value;
				System.Type type = System.Type.GetTypeFromProgID ("esriSearch.GPItemInfoHelper");
				ESRI.ArcGIS.Carto.ICartoItemInfoHelper helper = Activator.CreateInstance(type) as ESRI.ArcGIS.Carto.ICartoItemInfoHelper; 
				helper.UpdateDocumentInfo (value.GetAsText(), sourceMetadata.Metadata);
			}
			catch (Exception)
			{}
		}

		public string Name
		{
			get {return "SynchronizeMetadata";}
		}

		public string DisplayName
		{
			get {return Utils.GetResString ("IDS_SYNCHRONIZE_DISP");}
		}

		public IName FullName
		{
			get 
			{
				MetadataToolsFactory feFactory = new MetadataToolsFactory ();
				// The index selects this tool's entry among the names the factory creates.
				IName gpName = (IName) feFactory.CreateGPFunctionNames (MetadataToolsFactory.INDEX_Synchronize);
				return gpName;
			}
		}

		public bool IsLicensed ()
		{	
			return true;
		}

		public UID DialogCLSID
		{	
			get {return null;}
		}

		#endregion

		#region ITool Members
		public string MetadataFile
		{
			get {return METADATA_FILE;}
		}	
		public int HelpContext
		{
			get {return HELP_CONTEXT;}
		}
		public string HelpFile
		{
			get{return HELP_FILE;}
		}
		#endregion

		#region IGPFunction Members
		public object GetRenderer (IGPParameter pParam)
		{
			return null;
		}
		#endregion

		/// <summary>
		/// These codes are the same constants Execute compares against. A new sync type needs a
		/// code here and a matching branch in Execute, or the chosen code falls back to overwrite.
		/// </summary>
		private static IGPDomain GetSyncTypeDomain()
		{
			IGPCodedValueDomain gpDomain = new GPCodedValueDomainClass();
			gpDomain.AddStringCode(Sync_Accessed, "ACCESSED");
			gpDomain.AddStringCode(Sync_Always, "ALWAYS");
			gpDomain.AddStringCode(Sync_Created, "CREATED");
			gpDomain.AddStringCode(Sync_NotCreated, "NOT_CREATED");
			gpDomain.AddStringCode(Sync_Overwrite, "OVERWRITE");
			gpDomain.AddStringCode(Sync_Selective, "SELECTIVE");
			return (IGPDomain) gpDomain;
		}
	}
}
