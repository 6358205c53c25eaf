// Stand-in for the host's ESRI.ArcGIS.ArcMapUI namespace.
namespace ESRI.ArcGIS.ArcMapUI
{
	public interface IDataConnectionCallback
	{
	}
	public interface IFeatureLayerSourcePageExtension
	{
	}
}
namespace ESRI.ArcGIS.ArcMapUI
{
	/// <summary>
	/// Document event source; the IID is the one that CadastralUI's provider looks up.
	/// </summary>
	[System.Runtime.InteropServices.Guid("6DB7C4BD-0A7C-11D1-86AA-0000F8751720")]
	public interface IDocumentEvents
	{
		void ActiveViewChanged();
		void MapsChanged();
		bool OnContextMenu(int x, int y);
		void NewDocument();
		void OpenDocument();
		bool BeforeCloseDocument();
		void CloseDocument();
	}
}
namespace ESRI.ArcGIS.ArcMapUI
{
	public interface IContentsView2
	{
	}
	public interface IMxDocument
	{
	}
}
namespace ESRI.ArcGIS.ArcMapUI
{
	/// <summary>
	/// The accessors are declared as the methods that the interop layer classes implement; the
	/// properties that callers read are the extension members of BasicDocument2Properties.
	/// </summary>
	public interface IBasicDocument2
	{
		ESRI.ArcGIS.Carto.IActiveView get_ActiveView();
		ESRI.ArcGIS.SystemUI.IOperationStack get_OperationStack();
	}
	public interface ITableProperties
	{
	}
}
namespace ESRI.ArcGIS.ArcMapUI
{
	public interface IMxApplication2
	{
		ESRI.ArcGIS.Output.IPrinter Printer { get; set; }
		ESRI.ArcGIS.Output.IPaper Paper { get; }
		ESRI.ArcGIS.Carto.ISelectionEnvironment SelectionEnvironment { get; }
		void CopyToClipboard();
	}
}
namespace ESRI.ArcGIS.ArcMapUI
{
	public interface IMxApplication
	{
	}
	public interface IDocumentEvents_Event
	{
	}
	public interface IAddLayersOperation
	{
		void AddLayer(ESRI.ArcGIS.Carto.ILayer layer);
		void SetDestinationInfo(int index, ESRI.ArcGIS.Carto.IMap map, ESRI.ArcGIS.Carto.ILayer groupLayer);
		bool ArrangeLayers { get; set; }
	}
}
namespace ESRI.ArcGIS
{
	/// <summary>
	/// In the parts' enclosing namespace, so that callers that name IBasicDocument2 in full read
	/// its properties without an import.
	/// </summary>
	public static class BasicDocument2Properties
	{
		extension(ESRI.ArcGIS.ArcMapUI.IBasicDocument2 document)
		{
			public ESRI.ArcGIS.Carto.IActiveView ActiveView => document.get_ActiveView();
			public ESRI.ArcGIS.SystemUI.IOperationStack OperationStack => document.get_OperationStack();
		}
	}
}
