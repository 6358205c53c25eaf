// Stand-in for the host's ESRI.ArcGIS.TrackingAnalyst namespace.
namespace ESRI.ArcGIS.TrackingAnalyst
{
	public interface IConditionalAction2
	{
		ESRI.ArcGIS.TrackingAnalyst.enumTriggerType TriggerType { get; set; }
		ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum LocationTriggerType { get; set; }
		string QueryString { get; set; }
		ESRI.ArcGIS.Carto.ILayer TriggerLayer { get; set; }
		bool NegateLocationTrigger { get; set; }
		object ColumnList { get; set; }
		string TriggerLayerName { get; }
		string LocationTriggerName { get; set; }
		ESRI.ArcGIS.Geometry.IGeometry TestGeometry { get; set; }
		string SpatialReference { get; set; }
	}
	public interface IConditionalAction4
	{
		ESRI.ArcGIS.TrackingAnalyst.enumTriggerType TriggerType { get; set; }
		ESRI.ArcGIS.Geodatabase.esriSpatialRelEnum LocationTriggerType { get; set; }
		string QueryString { get; set; }
		ESRI.ArcGIS.Carto.ILayer TriggerLayer { get; set; }
		bool NegateLocationTrigger { get; set; }
		ESRI.ArcGIS.esriSystem.IName PolygonSourceName { get; set; }
		object ColumnList { get; set; }
		string TriggerLayerName { get; }
		string LocationTriggerName { get; set; }
		ESRI.ArcGIS.Geometry.IGeometry TestGeometry { get; set; }
		string SpatialReference { get; set; }
	}
	public interface IServerConnection
	{
		int LastConnectionErrorCode { get; }
		string LastConnectionErrorMessage { get; }
	}
	public interface ITxConnectorSetup
	{
		string ServerName { get; }
		string UserName { get; }
		string ConnectionString { get; }
	}
	public interface ITrackingEnvironment3
	{
		void Initialize(ref object pInitializationData);
		void Close();
		bool EnableTemporalDisplayManagement { get; set; }
		ITemporalReference DefaultTemporalReference { get; }
		bool Attached { get; }
		bool IsRunningInArcMap { get; }
		bool IsRunningInApplication { get; }
		bool IsRunningInCatalog { get; }
		bool IsRunningInMapControl { get; }
		bool Licensed { get; }
		bool HideTrackingConnectionsFolder { set; }
		ITemporalLegendGroup DefaultTemporalLegendGroup { get; }
		ILabelEngineManager2 LabelEngineManager { get; }
		ITAUpdateControl DisplayManager { get; }
	}
	/// <summary>
	/// Only GetClassInfo is declared, and its out parameter is a System.Type; the COM
	/// IProvideClassInfo2 returns an ITypeInfo from GetClassInfo and also has GetGUID.
	/// </summary>
	public interface IProvideClassInfo2
	{
		void GetClassInfo(out System.Type ppTI);
	}
	/// <summary>
	/// Plug-in event source; the IID is the one that TrackingAnalystUI's provider looks up.
	/// </summary>
	[System.Runtime.InteropServices.Guid("CC018A0E-24FB-11D4-B34C-00104BA2ABCC")]
	public interface _IPlugInEvents
	{
		void OnDisconnect();
		void OnMessage();
	}
}
namespace ESRI.ArcGIS.TrackingAnalyst
{
	public interface IAction
	{
	}
	public interface IActionEdit
	{
	}
	public interface IActionEvaluate
	{
	}
	public interface IActionHelper
	{
	}
	public interface IActionSetup
	{
	}
	public interface IActionUpdate
	{
	}
	public interface ICommandMessage
	{
	}
	public interface IConditionalAction
	{
	}
	public interface IConnectionStatistics
	{
	}
	public interface IDatasetDef
	{
	}
	public interface IHighlightSuppressionAction
	{
	}
	public interface ILayerAction
	{
	}
	public interface ILocationTrigger
	{
	}
	public interface IMessage
	{
	}
	public interface IPlugin
	{
	}
	public interface IPropSet
	{
	}
	public interface IResponseMessage
	{
	}
	public interface IServAction
	{
	}
	public interface IServerConnection2
	{
	}
	public interface ITimeControl
	{
	}
	public interface ITxConnectionMessages
	{
	}
	public interface ITxConnectorEvents
	{
	}
	public interface ITxDiagnostics
	{
	}
	public interface IVisualBasicAction
	{
	}
	public enum enumActionCategory
	{
	}
	public enum enumConnectionStatus
	{
	}
	public enum enumHighlightSuppression
	{
	}
	public enum enumTriggerType
	{
	}
	public enum enumTrackingEnv
	{
	}
	public interface ITemporalGraph
	{
	}
	public interface ITemporalGraphs
	{
	}
	public interface ITrackingEnvironment
	{
	}
	public interface ITemporalReference
	{
	}
	public interface ITemporalLegendGroup
	{
	}
	public interface ILabelEngineManager2
	{
	}
	public interface ITAUpdateControl
	{
	}
	public interface IProvideClassInfo
	{
	}
}
