/*
 * Declares the event interfaces that the coclass interfaces list, with the OnJobChanged handler
 * type; the provider named by each ComEventInterface does the COM side, as
 * IActiveViewEvents_EventProvider shows for active-view events. ComVisible(false) keeps these
 * managed-only types out of what is exposed to COM.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	// The _Event interfaces through which callers subscribe to the event sources. ComEventInterface
	// names the source interface and the provider that advises a sink on the source's connection
	// point for each added handler.

	[ComVisible(false)]
	public delegate void ICadastralEditorEvents_OnJobChangedEventHandler([In, MarshalAs(UnmanagedType.BStr)] string job);

	/// <summary>
	/// Fabric editor events; OnJobChanged's handler gets the job as a string marshalled from a
	/// BSTR.
	/// </summary>
	[ComVisible(false)]
	[ComEventInterface(typeof(ICadastralEditorEvents), typeof(ICadastralEditorEvents_EventProvider))]
	public interface ICadastralEditorEvents_Event
	{
		event ICadastralEditorEvents_OnFabricLayerChangedEventHandler OnFabricLayerChanged;
		/// <summary>
		/// Adding a handler to this event through a CadastralEditorExtension reference goes through
		/// ICadastralEditorEvents_EventProvider.
		/// </summary>
		event ICadastralEditorEvents_OnJobChangedEventHandler OnJobChanged;
		event ICadastralEditorEvents_OnStartEditingFabricEventHandler OnStartEditingFabric;
		event ICadastralEditorEvents_OnBeforeStopEditingFabricEventHandler OnBeforeStopEditingFabric;
		event ICadastralEditorEvents_OnAfterStopEditingFabricEventHandler OnAfterStopEditingFabric;
	}

	/// <summary>
	/// Six parcel editing events, including separate before and after events for stopping editing
	/// and for switching edit mode.
	/// </summary>
	[ComVisible(false)]
	[ComEventInterface(typeof(IParcelEditEvents), typeof(IParcelEditEvents_EventProvider))]
	public interface IParcelEditEvents_Event
	{
		event IParcelEditEvents_OnStartParcelEditingEventHandler OnStartParcelEditing;
		event IParcelEditEvents_OnBeforeStopParcelEditingEventHandler OnBeforeStopParcelEditing;
		event IParcelEditEvents_OnAfterStopParcelEditingEventHandler OnAfterStopParcelEditing;
		event IParcelEditEvents_OnBeforeSwitchParcelEditModeEventHandler OnBeforeSwitchParcelEditMode;
		event IParcelEditEvents_OnAfterSwitchParcelEditModeEventHandler OnAfterSwitchParcelEditMode;
		event IParcelEditEvents_OnGridCellEditEventHandler OnGridCellEdit;
	}

	/// <summary>
	/// One event, reached through ControlPointsManager.
	/// </summary>
	[ComVisible(false)]
	[ComEventInterface(typeof(IControlPointEvents), typeof(IControlPointEvents_EventProvider))]
	public interface IControlPointEvents_Event
	{
		event IControlPointEvents_OnControlPointMatchedEventHandler OnControlPointMatched;
	}

	/// <summary>
	/// Join events are split over two source interfaces, each with its own provider;
	/// JoinParcelManager lists both.
	/// </summary>
	[ComVisible(false)]
	[ComEventInterface(typeof(IParcelJoinEvents), typeof(IParcelJoinEvents_EventProvider))]
	public interface IParcelJoinEvents_Event
	{
		event IParcelJoinEvents_OnJoinLinkRemovedEventHandler OnJoinLinkRemoved;
		event IParcelJoinEvents_OnAutoJoinEventHandler OnAutoJoin;
	}

	[ComVisible(false)]
	[ComEventInterface(typeof(IParcelJoinEvents2), typeof(IParcelJoinEvents2_EventProvider))]
	public interface IParcelJoinEvents2_Event
	{
		/// <summary>
		/// OnJoinLinkAdded sits here while OnJoinLinkRemoved is on IParcelJoinEvents_Event, so
		/// following link changes needs handlers on both.
		/// </summary>
		event IParcelJoinEvents2_OnJoinLinkAddedEventHandler OnJoinLinkAdded;
		event IParcelJoinEvents2_OnJoinEventHandler OnJoin;
		event IParcelJoinEvents2_OnStartJoiningEventHandler OnStartJoining;
		event IParcelJoinEvents2_OnEndJoiningEventHandler OnEndJoining;
	}

	/// <summary>
	/// The source interface belongs to the ArcMapUI library; CadastralEditorExtension lists this
	/// interface to offer document events such as OpenDocument and CloseDocument.
	/// </summary>
	[ComVisible(false)]
	[ComEventInterface(typeof(ESRI.ArcGIS.ArcMapUI.IDocumentEvents), typeof(IDocumentEvents_EventProvider))]
	public interface IDocumentEvents_Event
	{
		event IDocumentEvents_ActiveViewChangedEventHandler ActiveViewChanged;
		event IDocumentEvents_MapsChangedEventHandler MapsChanged;
		event IDocumentEvents_OnContextMenuEventHandler OnContextMenu;
		event IDocumentEvents_NewDocumentEventHandler NewDocument;
		event IDocumentEvents_OpenDocumentEventHandler OpenDocument;
		event IDocumentEvents_BeforeCloseDocumentEventHandler BeforeCloseDocument;
		event IDocumentEvents_CloseDocumentEventHandler CloseDocument;
	}

	/// <summary>
	/// Six active-view events; each handler added to any of them gets its own sink and cookie on
	/// one shared connection point in IActiveViewEvents_EventProvider.
	/// </summary>
	[ComVisible(false)]
	[ComEventInterface(typeof(ESRI.ArcGIS.Carto.IActiveViewEvents), typeof(IActiveViewEvents_EventProvider))]
	public interface IActiveViewEvents_Event
	{
		event IActiveViewEvents_AfterDrawEventHandler AfterDraw;
		event IActiveViewEvents_ContentsChangedEventHandler ContentsChanged;
		event IActiveViewEvents_ContentsClearedEventHandler ContentsCleared;
		event IActiveViewEvents_FocusMapChangedEventHandler FocusMapChanged;
		event IActiveViewEvents_SelectionChangedEventHandler SelectionChanged;
		event IActiveViewEvents_SpatialReferenceChangedEventHandler SpatialReferenceChanged;
	}

	/// <summary>
	/// Map events from the Carto library, also listed by CadastralEditorExtension.
	/// </summary>
	[ComVisible(false)]
	[ComEventInterface(typeof(ESRI.ArcGIS.Carto.IMapEvents), typeof(IMapEvents_EventProvider))]
	public interface IMapEvents_Event
	{
		event IMapEvents_FeatureClassChangedEventHandler FeatureClassChanged;
		event IMapEvents_VersionChangedEventHandler VersionChanged;
	}
}
