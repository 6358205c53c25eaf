// Stand-in for the host's ESRI.ArcGIS.Geodatabase namespace.
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IFeatureClass
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IFeatureWorkspace
	{
	}
	public interface IMetadata
	{
		ESRI.ArcGIS.esriSystem.IPropertySet Metadata { get; set; }
		void Synchronize(esriMetadataSyncAction action, int interval);
	}
	public interface IQueryTableName
	{
	}
	public interface IRelationshipClass
	{
	}
	public interface ISelectionSet
	{
	}
	public interface ITable
	{
	}
	public enum esriNetworkAttributeUnits
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IProperty
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IFeatureCursor
	{
	}
	public interface IFeatureDataset
	{
	}
	public interface IField
	{
	}
	/// <summary>
	/// The accessors are declared as the methods that the interop layer classes implement; the
	/// properties that callers read are the extension members of GeoDatasetProperties.
	/// </summary>
	public interface IGeoDataset
	{
		ESRI.ArcGIS.Geometry.IEnvelope get_Extent();
		ESRI.ArcGIS.Geometry.ISpatialReference get_SpatialReference();
	}
	public static class GeoDatasetProperties
	{
		extension(IGeoDataset geoDataset)
		{
			public ESRI.ArcGIS.Geometry.IEnvelope Extent => geoDataset.get_Extent();
			public ESRI.ArcGIS.Geometry.ISpatialReference SpatialReference => geoDataset.get_SpatialReference();
		}
	}
	public interface IRow
	{
	}
	public interface IVersion
	{
	}
	public interface IWorkspace
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IDataElement
	{
	}
	public interface ILocator
	{
	}
	public interface ILocatorName
	{
	}
	public enum esriMetadataSyncAction
	{
		esriMSAAccessed,
		esriMSAAlways,
		esriMSACreated,
		esriMSANotCreated,
		esriMSAOverwrite,
		esriMSASelective
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IEnumDataset
	{
	}
	public interface IWorkspaceName
	{
		ESRI.ArcGIS.esriSystem.IPropertySet ConnectionProperties { get; }
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IDataset
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	public interface IFeature
	{
	}
	public enum esriSpatialRelEnum
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	using System.Collections.Generic;
	using ESRI.ArcGIS.esriSystem;

	public enum esriGPMessageType
	{
		esriGPMessageTypeInformative,
		esriGPMessageTypeWarning,
		esriGPMessageTypeError
	}
	public interface IGPMessage
	{
		string Description { get; set; }
		esriGPMessageType Type { get; set; }
		bool IsError();
	}
	public interface IGPMessages
	{
		int Count { get; }
		IArray Messages { get; }
		IGPMessage GetMessage(int index);
		void Add(IGPMessage message);
		void AddMessage(string description);
		void AddWarning(string description);
		void AddError(int errorCode, string description);
	}
	public class GPMessageClass : IGPMessage
	{
		public string Description { get; set; }
		public esriGPMessageType Type { get; set; }
		public virtual bool IsError() { return Type == esriGPMessageType.esriGPMessageTypeError; }
	}
	/// <summary>
	/// A list of messages that is itself a message: it is an error while any message in its live
	/// Messages array is one. Adding another GPMessages adds the messages it holds.
	/// </summary>
	public class GPMessagesClass : GPMessageClass, IGPMessages
	{
		private readonly ArrayClass messages = new ArrayClass();
		public int Count { get { return messages.Count; } }
		public IArray Messages { get { return messages; } }
		public IGPMessage GetMessage(int index) { return (IGPMessage)messages.get_Element(index); }
		public void Add(IGPMessage message)
		{
			IGPMessages list = message as IGPMessages;
			if (list == null)
				messages.Add(message);
			else
				for (int i = 0; i < list.Count; i++)
					messages.Add(list.GetMessage(i));
		}
		public void AddMessage(string description) { Add(new GPMessageClass { Description = description }); }
		public void AddWarning(string description) { Add(new GPMessageClass { Description = description, Type = esriGPMessageType.esriGPMessageTypeWarning }); }
		/// <summary>
		/// The error code is dropped in this stub; in ArcObjects, AddError keeps it on the new
		/// message as its ErrorCode.
		/// </summary>
		public void AddError(int errorCode, string description) { Add(new GPMessageClass { Description = description, Type = esriGPMessageType.esriGPMessageTypeError }); }
		public override bool IsError()
		{
			if (base.IsError())
				return true;
			for (int i = 0; i < Count; i++)
				if (GetMessage(i).IsError())
					return true;
			return false;
		}
	}
	public interface IGPValue
	{
		string GetAsText();
		void SetAsText(string text);
		bool IsEmpty();
	}
	public interface IGPDataType
	{
		string Name { get; }
		IGPValue CreateValue(string text);
	}
	public interface IGPDomain
	{
	}
	public interface IGPName
	{
		string Category { get; set; }
		string Description { get; set; }
		string DisplayName { get; set; }
		string Name { get; set; }
		ESRI.ArcGIS.Geoprocessing.IGPFunctionFactory Factory { get; set; }
	}
	public interface IMetadataEdit
	{
		bool CanEditMetadata { get; }
	}
	public interface IDatasetName
	{
		string Name { get; }
		IWorkspaceName WorkspaceName { get; }
	}
	public interface IFeatureClassName
	{
		ESRI.ArcGIS.Geometry.esriGeometryType ShapeType { get; }
	}
	public interface IShortcutName
	{
	}
}
namespace ESRI.ArcGIS.Geodatabase
{
	// Workspace, edit and version event sources; 012's providers find their connection points by
	// these IIDs, which are the stand-in's own.
	[System.Runtime.InteropServices.Guid("6A405AE1-9FC2-4A22-8F93-B4B68FA613DE")]
	public interface IWorkspaceEvents
	{
		void OnCreateDataset(IDataset Dataset);
		void OnDeleteDataset(IDataset Dataset);
	}
	[System.Runtime.InteropServices.Guid("1AEEA012-9E37-4967-8646-AE1165B0EE15")]
	public interface IWorkspaceEditEvents
	{
		void OnStartEditing(bool withUndoRedo);
		void OnStopEditing(bool saveEdits);
		void OnStartEditOperation();
		void OnStopEditOperation();
		void OnAbortEditOperation();
		void OnUndoEditOperation();
		void OnRedoEditOperation();
	}
	[System.Runtime.InteropServices.Guid("74B87C5B-44E9-45BA-A467-97D484CC075F")]
	public interface IVersionEvents
	{
		void OnRefreshVersion();
		void OnConflictsDetected(ref bool conflictsRemoved, ref bool errorOccurred, ref string errorString);
	}
}
