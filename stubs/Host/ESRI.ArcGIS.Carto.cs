// Stand-in for the host's ESRI.ArcGIS.Carto namespace.
namespace ESRI.ArcGIS.Carto
{
	/// <summary>
	/// Only FocusMap is declared here, while ArcObjects' IActiveView also has members such as
	/// Extent, ScreenDisplay and Refresh.
	/// </summary>
	public interface IActiveView
	{
		IMap FocusMap { get; }
	}
	/// <summary>
	/// Empty in this stub, unlike ArcObjects' ILayer, which has Name and Visible among its members.
	/// </summary>
	public interface ILayer
	{
	}
	/// <summary>
	/// Empty in this stub, while ArcObjects' IMap has members such as Name, LayerCount and
	/// AddLayer.
	/// </summary>
	public interface IMap
	{
	}
}
namespace ESRI.ArcGIS.Carto
{
	public interface IDataGraphT
	{
	}
	public interface IElement
	{
	}
	public interface IFeatureLayer
	{
	}
	public interface IFeatureRenderer
	{
	}
	public interface IGraphicsContainer
	{
	}
	public interface IPageLayout
	{
	}
}
namespace ESRI.ArcGIS.Carto
{
	/// <summary>
	/// Data graph event source; the IID is the one that CartoUI's provider looks up.
	/// </summary>
	[System.Runtime.InteropServices.Guid("CD6D8D2C-5FD2-4962-BA04-BB383934EFC8")]
	public interface IDataGraphTEvents
	{
		void DataGraphTChanged(IDataGraphT A_1, string A_2);
		void DataGraphTDataSourceEventReceived(IDataGraphT A_1, int A_2, string A_3, ref bool A_4);
		void DataGraphTLoadingStatus(IDataGraphT A_1, int A_2, string A_3, ref bool A_4);
	}
}
namespace ESRI.ArcGIS.Carto
{
	public interface ICadastralFabricLayer
	{
	}
	public interface IEditTemplate
	{
	}
	public interface IFeatureIDSet
	{
	}
	public interface IIdentify
	{
	}
	public interface ILegendGroup
	{
	}
	public interface ILegendInfo
	{
	}
	public interface ILegendItem
	{
	}
	public enum esriCadastralFabricRenderer
	{
	}
	public enum esriViewDrawPhase
	{
	}
}
namespace ESRI.ArcGIS.Carto
{
	/// <summary>
	/// Map event source; 006's provider finds its connection point by this IID, the stand-in's own.
	/// </summary>
	[System.Runtime.InteropServices.Guid("3A6DE5E9-2A1C-4697-9B37-71699C87F0EB")]
	public interface IMapEvents
	{
		void VersionChanged(ESRI.ArcGIS.Geodatabase.IVersion oldVersion, ESRI.ArcGIS.Geodatabase.IVersion newVersion);
		void FeatureClassChanged(ESRI.ArcGIS.Geodatabase.IFeatureClass oldClass, ESRI.ArcGIS.Geodatabase.IFeatureClass newClass);
	}
}
namespace ESRI.ArcGIS.Carto
{
	public interface IDataGraphBase
	{
	}
	public interface IDataGraphCollection
	{
	}
	public interface IDocumentPreview
	{
	}
	public interface IMaps
	{
	}
	public interface ISelectionEnvironment
	{
	}
	/// <summary>
	/// Active view event source; 006's provider finds its connection point by this IID, the
	/// stand-in's own.
	/// </summary>
	[System.Runtime.InteropServices.Guid("CE080460-BDEE-4609-BD1B-AD338477441B")]
	public interface IActiveViewEvents
	{
		/// <summary>
		/// These six events are fewer than ArcObjects' IActiveViewEvents, which also raises
		/// ItemAdded, ItemDeleted, ItemReordered, AfterItemDraw and ViewRefreshed.
		/// </summary>
		void AfterDraw(ESRI.ArcGIS.Display.IDisplay Display, esriViewDrawPhase phase);
		void ContentsChanged();
		void ContentsCleared();
		void FocusMapChanged();
		void SelectionChanged();
		void SpatialReferenceChanged();
	}
	public interface IDataGraphCollectionEvents
	{
	}
}
namespace ESRI.ArcGIS.Carto
{
	public interface IDocumentInfo2
	{
		string DocumentTitle { get; set; }
		string Subject { get; set; }
		string Author { get; set; }
		string Category { get; set; }
		string Comments { get; set; }
		string Keywords { get; set; }
		string HyperlinkBase { get; set; }
		bool SavePreview { get; set; }
		bool RelativePaths { get; set; }
	}
}
namespace ESRI.ArcGIS.Carto
{
	public interface ILicensedComponent
	{
	}
}
namespace ESRI.ArcGIS.Carto
{
	public interface IConditionalAction2
	{
		ESRI.ArcGIS.Carto.enumTriggerType TriggerType { get; set; }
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
		ESRI.ArcGIS.Carto.enumTriggerType TriggerType { get; set; }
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
}
namespace ESRI.ArcGIS.Carto
{
	public interface IAction
	{
	}
	public interface IActionState
	{
	}
	public interface IConditionalAction
	{
	}
	public interface IEnumLayer
	{
	}
	public interface IFeatureLayerExtendedDefinition
	{
	}
	public interface ILayerAction
	{
	}
	public interface ILayerFactory
	{
	}
	public interface ILocationTrigger
	{
	}
	public enum enumActionCategory
	{
	}
	public enum enumTriggerType
	{
	}
}
namespace ESRI.ArcGIS.Carto
{
	public interface ICartoItemInfoHelper
	{
		void UpdateDocumentInfo(string path, ESRI.ArcGIS.esriSystem.IPropertySet metadata);
	}
}
namespace ESRI.ArcGIS.Carto
{
	public interface IMapDocument
	{
	}
}
