/*
 * Declares the COM-facing interfaces of the system utility helpers and of the event listeners.
 * Each helper gets a plain interface of methods, and a second interface that extends it and
 * carries CoClass, naming the class behind it. Each listener interface joins the shared
 * IEventListenerHelper to an _Event interface. ComEventInterface on an _Event interface names the
 * source interface and a provider type, and the runtime goes through that provider to connect a
 * handler added to one of its events. The empty namespaces exist only so that using directives
 * naming them compile.
 */
using System;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.SystemUI;

// Host namespaces that the listener files import without taking a type from them.
namespace ESRI.ArcGIS.Controls { }
namespace ESRI.ArcGIS.GeoDatabaseDistributed { }
namespace ESRI.ArcGIS.NetworkAnalyst { }
namespace ESRI.ArcGIS.NetworkAnalysis { }

namespace ESRI.ArcGIS.SystemUtility
{
    /// <summary>
    /// Default interface of every listener coclass: bind to the event interface, then advise the source.
    /// </summary>
    public interface IEventListenerHelper
    {
        /// <summary>
        /// The event interface arrives as a raw IntPtr with no marshalling attribute, so no
        /// conversion happens on the way in, unlike the object and UID that AdviseEvents receives.
        /// </summary>
        void Startup(IntPtr eventInterface);
        void Shutdown();
        /// <summary>
        /// The source is marshalled as a bare IUnknown, so any COM object gets through the
        /// marshaller, and the UID is passed as an interface pointer; both are in-only.
        /// </summary>
        void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// Takes no arguments, so ending the connection relies on what the listener kept when
        /// AdviseEvents ran.
        /// </summary>
        void UnadviseEvents();
    }

    /// <summary>
    /// Two kinds of use share this interface. The Add methods take a component category, and for
    /// AddCommand also a command coclass, both as BSTRs, while Reset and Next walk a list of
    /// strings one at a time.
    /// </summary>
    public interface IAddCommands
    {
        /// <summary>
        /// Takes only a category, while AddCommand also names one command coclass.
        /// </summary>
        void AddMultiCommands([MarshalAs(UnmanagedType.BStr), In] string bsComponentCategory);
        void AddCommand([MarshalAs(UnmanagedType.BStr), In] string bsComponentCategory, [MarshalAs(UnmanagedType.BStr), In] string bsCommandCoClass);
        /// <summary>
        /// Reset and Next appear together here as in ICommandEnum and IComponentCategoryEnum, the
        /// enumerator shape used throughout these helpers.
        /// </summary>
        void Reset();
        [return: MarshalAs(UnmanagedType.BStr)]
        string Next();
    }

    /// <summary>
    /// Next hands back two things per step: the command object as the return value and its ID
    /// string through the out parameter, both marshalled explicitly.
    /// </summary>
    public interface ICommandEnum
    {
        void Reset();
        /// <summary>
        /// The command comes back as the ICommand of the SystemUI namespace imported above,
        /// marshalled as an interface pointer.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        ICommand Next([MarshalAs(UnmanagedType.BStr)] out string bsID);
    }

    /// <summary>
    /// The get_ prefix marks plain methods written in accessor form. Both take the switch text as
    /// an in-only BSTR; one returns a string and the other a bool.
    /// </summary>
    public interface ICommandLineHelper
    {
        [return: MarshalAs(UnmanagedType.BStr)]
        string get_ArgumentBySwitch([MarshalAs(UnmanagedType.BStr), In] string switchFlag);
        bool get_SwitchPresent([MarshalAs(UnmanagedType.BStr), In] string switchFlag);
    }

    /// <summary>
    /// Each step yields a name. Next returns one string and fills another through out, while NextID
    /// returns a Guid and fills the name the same way.
    /// </summary>
    public interface IComponentCategoryEnum
    {
        /// <summary>
        /// Reset is declared apart from Next and NextID, so a caller who mixes the two stepping
        /// methods goes through one shared sequence of calls on the same object.
        /// </summary>
        void Reset();
        [return: MarshalAs(UnmanagedType.BStr)]
        string Next([MarshalAs(UnmanagedType.BStr)] out string name);
        Guid NextID([MarshalAs(UnmanagedType.BStr)] out string name);
    }

    /// <summary>
    /// Creates an object from a ProgID string and returns it as a bare IUnknown, so the caller
    /// casts it to the interface it needs.
    /// </summary>
    public interface ICreationHelper
    {
        [return: MarshalAs(UnmanagedType.IUnknown)]
        object CreateProgID([MarshalAs(UnmanagedType.BStr), In] string bsProgID);
    }

    /// <summary>
    /// Clear, Hide and AppendErrorText act on one dialog. The text parameter carries a BStr
    /// attribute but no In, unlike the string parameters of the other helpers.
    /// </summary>
    public interface IErrorDialog
    {
        void Clear();
        void Hide();
        void AppendErrorText([MarshalAs(UnmanagedType.BStr)] string ErrorText);
    }

    /// <summary>
    /// Both calls take a file name as an in-only BSTR and return nothing. A failure can therefore
    /// reach managed code only as an exception built from the HRESULT.
    /// </summary>
    public interface IRegisterServer
    {
        void Register([MarshalAs(UnmanagedType.BStr), In] string filename);
        void UnRegister([MarshalAs(UnmanagedType.BStr), In] string filename);
    }

    /// <summary>
    /// keyType is a plain int rather than an enum, so the caller must pass a value the
    /// implementation accepts. CreateReplaceKey and DeleteKey take a parent and a key, while
    /// KeyExists takes only a key.
    /// </summary>
    public interface IRegistryHelper
    {
        void CreateReplaceKey([In] int keyType, [MarshalAs(UnmanagedType.BStr), In] string Parent, [MarshalAs(UnmanagedType.BStr), In] string key);
        bool KeyExists([In] int keyType, [MarshalAs(UnmanagedType.BStr), In] string key);
        void DeleteKey([In] int keyType, [MarshalAs(UnmanagedType.BStr), In] string Parent, [MarshalAs(UnmanagedType.BStr), In] string key);
    }

    // Coclass interfaces of the helpers: each names its class and extends the class's default interface.
    [CoClass(typeof(AddCommandsClass))]
    public interface AddCommands : IAddCommands { }
    [CoClass(typeof(CommandEnumClass))]
    public interface CommandEnum : ICommandEnum { }
    [CoClass(typeof(CommandLineHelperClass))]
    public interface CommandLineHelper : ICommandLineHelper { }
    [CoClass(typeof(ComponentCategoryEnumClass))]
    public interface ComponentCategoryEnum : IComponentCategoryEnum { }
    [CoClass(typeof(CreationHelperClass))]
    public interface CreationHelper : ICreationHelper { }
    [CoClass(typeof(ErrorDialogClass))]
    public interface ErrorDialog : IErrorDialog { }
    [CoClass(typeof(RegisterServerClass))]
    public interface RegisterServer : IRegisterServer { }
    /// <summary>
    /// Like the coclass interfaces before it, this one only extends IRegistryHelper and declares
    /// nothing new.
    /// </summary>
    [CoClass(typeof(RegistryHelperClass))]
    public interface RegistryHelper : IRegistryHelper { }

    // Events that the host raises through a workspace's listeners, one per delegate of SystemUIEvents.cs.
    [ComEventInterface(typeof(ESRI.ArcGIS.Geodatabase.IWorkspaceEvents), typeof(IWorkspaceEvents_EventProvider))]
    public interface IWorkspaceEvents_Event
    {
        /// <summary>
        /// These handlers use the same delegate types that IWorkspaceEvents_SinkHelper stores. Its
        /// OnCreateDataset and OnDeleteDataset call the stored delegate only when it is not null.
        /// </summary>
        event IWorkspaceEvents_OnCreateDatasetEventHandler OnCreateDataset;
        event IWorkspaceEvents_OnDeleteDatasetEventHandler OnDeleteDataset;
    }

    /// <summary>
    /// Carries seven events covering edit sessions and edit operations; the attribute ties them to
    /// IWorkspaceEditEvents and its provider type.
    /// </summary>
    [ComEventInterface(typeof(ESRI.ArcGIS.Geodatabase.IWorkspaceEditEvents), typeof(IWorkspaceEditEvents_EventProvider))]
    public interface IWorkspaceEditEvents_Event
    {
        event IWorkspaceEditEvents_OnStartEditingEventHandler OnStartEditing;
        event IWorkspaceEditEvents_OnStopEditingEventHandler OnStopEditing;
        event IWorkspaceEditEvents_OnStartEditOperationEventHandler OnStartEditOperation;
        event IWorkspaceEditEvents_OnStopEditOperationEventHandler OnStopEditOperation;
        event IWorkspaceEditEvents_OnAbortEditOperationEventHandler OnAbortEditOperation;
        event IWorkspaceEditEvents_OnUndoEditOperationEventHandler OnUndoEditOperation;
        event IWorkspaceEditEvents_OnRedoEditOperationEventHandler OnRedoEditOperation;
    }

    /// <summary>
    /// VersionEvents2Listener gets the empty IVersionEvents2_Event, so only VersionEventsListener
    /// exposes these two events.
    /// </summary>
    [ComEventInterface(typeof(ESRI.ArcGIS.Geodatabase.IVersionEvents), typeof(IVersionEvents_EventProvider))]
    public interface IVersionEvents_Event
    {
        event IVersionEvents_OnRefreshVersionEventHandler OnRefreshVersion;
        event IVersionEvents_OnConflictsDetectedEventHandler OnConflictsDetected;
    }

    // The other sources' events have no delegates here, so their _Event interfaces stay empty.
    public interface IARControlEvents_Event { }
    /// <summary>
    /// Empty, like the rest of this block, so the matching listener interfaces below add no events
    /// beyond IEventListenerHelper.
    /// </summary>
    public interface IActiveViewEvents_Event { }
    public interface IAnnotationErrorEvents_Event { }
    public interface IBasicOverposterEvents_Event { }
    public interface IComPropertySheetEvents_Event { }
    public interface ICustomizeDialogEvents_Event { }
    public interface IDisplayEvents_Event { }
    public interface IERasterStatus_Event { }
    public interface ILayerEvents_Event { }
    public interface IMapControlEvents2_Event { }
    public interface IMapEvents_Event { }
    public interface IMapEvents2_Event { }
    public interface IMapEvents3_Event { }
    public interface IMapFrameEvents_Event { }
    public interface IMapSurroundEvents_Event { }
    public interface INAContextEvents_Event { }
    public interface INAContextEvents2_Event { }
    public interface INALayerEvents_Event { }
    public interface INetworkLoaderProgress_Event { }
    public interface IObjectClassEvents_Event { }
    public interface IObjectClassSchemaEvents_Event { }
    public interface IOperationProgress_Event { }
    public interface IPageEvents_Event { }
    public interface IPageLayoutControlEvents_Event { }
    public interface IRasterDataManagementEvents_Event { }
    public interface IRasterStatus_Event { }
    public interface IRasterStatus2_Event { }
    public interface IRasterStatusEvent_Event { }
    public interface IRasterStatusEvent2_Event { }
    public interface IRealTimeFeedEvents_Event { }
    public interface IRealTimeFeedManagerEvents_Event { }
    public interface IRelationshipClassEvents_Event { }
    public interface IRepairConnectivityProgressEvents_Event { }
    public interface IReplicaProgress_Event { }
    public interface ISceneControlEvents_Event { }
    public interface ISceneGraphEvents_Event { }
    public interface ISceneGraphEventsDisp_Event { }
    public interface ISceneRendererEvents_Event { }
    public interface ISelectionEvents_Event { }
    public interface ITOCBuddyEvents_Event { }
    public interface ITOCControlEvents_Event { }
    public interface IToolbarControlEvents_Event { }
    public interface ITopologyClassEvents_Event { }
    public interface ITransformEvents_Event { }
    public interface IVersionEvents2_Event { }
    public interface IWMSClientEvents_Event { }

    // Coclass interfaces of the listeners: the default interface, plus the events the class lists.
    [CoClass(typeof(ARControlEventsListenerClass))]
    public interface ARControlEventsListener : IEventListenerHelper, IARControlEvents_Event { }
    /// <summary>
    /// Each of these pairs IEventListenerHelper with its source's _Event interface. Where that
    /// _Event interface is empty, the listener offers only the startup, advise and shutdown calls.
    /// </summary>
    [CoClass(typeof(ActiveViewEventsListenerClass))]
    public interface ActiveViewEventsListener : IEventListenerHelper, IActiveViewEvents_Event { }
    [CoClass(typeof(AnnotationErrorEventsListenerClass))]
    public interface AnnotationErrorEventsListener : IEventListenerHelper, IAnnotationErrorEvents_Event { }
    [CoClass(typeof(BasicOverposterEventsListenerClass))]
    public interface BasicOverposterEventsListener : IEventListenerHelper, IBasicOverposterEvents_Event { }
    [CoClass(typeof(ComPropertySheetEventsListenerClass))]
    public interface ComPropertySheetEventsListener : IEventListenerHelper, IComPropertySheetEvents_Event { }
    [CoClass(typeof(CustomizeDialogEventsListenerClass))]
    public interface CustomizeDialogEventsListener : IEventListenerHelper, ICustomizeDialogEvents_Event { }
    [CoClass(typeof(DisplayEventsListenerClass))]
    public interface DisplayEventsListener : IEventListenerHelper, IDisplayEvents_Event { }
    [CoClass(typeof(ERasterStatusListenerClass))]
    public interface ERasterStatusListener : IEventListenerHelper, IERasterStatus_Event { }
    [CoClass(typeof(LayerEventsListenerClass))]
    public interface LayerEventsListener : IEventListenerHelper, ILayerEvents_Event { }
    [CoClass(typeof(MapControlEvents2ListenerClass))]
    public interface MapControlEvents2Listener : IEventListenerHelper, IMapControlEvents2_Event { }
    [CoClass(typeof(MapEventsListenerClass))]
    public interface MapEventsListener : IEventListenerHelper, IMapEvents_Event { }
    [CoClass(typeof(MapEvents2ListenerClass))]
    public interface MapEvents2Listener : IEventListenerHelper, IMapEvents2_Event { }
    [CoClass(typeof(MapEvents3ListenerClass))]
    public interface MapEvents3Listener : IEventListenerHelper, IMapEvents3_Event { }
    [CoClass(typeof(MapFrameEventsListenerClass))]
    public interface MapFrameEventsListener : IEventListenerHelper, IMapFrameEvents_Event { }
    [CoClass(typeof(MapSurroundEventsListenerClass))]
    public interface MapSurroundEventsListener : IEventListenerHelper, IMapSurroundEvents_Event { }
    [CoClass(typeof(NAContextEventsListenerClass))]
    public interface NAContextEventsListener : IEventListenerHelper, INAContextEvents_Event { }
    [CoClass(typeof(NAContextEvents2ListenerClass))]
    public interface NAContextEvents2Listener : IEventListenerHelper, INAContextEvents2_Event { }
    [CoClass(typeof(NALayerEventsListenerClass))]
    public interface NALayerEventsListener : IEventListenerHelper, INALayerEvents_Event { }
    [CoClass(typeof(NetworkLoaderProgressListenerClass))]
    public interface NetworkLoaderProgressListener : IEventListenerHelper, INetworkLoaderProgress_Event { }
    [CoClass(typeof(ObjectClassEventsListenerClass))]
    public interface ObjectClassEventsListener : IEventListenerHelper, IObjectClassEvents_Event { }
    [CoClass(typeof(ObjectClassSchemaEventsListenerClass))]
    public interface ObjectClassSchemaEventsListener : IEventListenerHelper, IObjectClassSchemaEvents_Event { }
    [CoClass(typeof(OperationProgressListenerClass))]
    public interface OperationProgressListener : IEventListenerHelper, IOperationProgress_Event { }
    [CoClass(typeof(PageEventsListenerClass))]
    public interface PageEventsListener : IEventListenerHelper, IPageEvents_Event { }
    [CoClass(typeof(PageLayoutControlEventsListenerClass))]
    public interface PageLayoutControlEventsListener : IEventListenerHelper, IPageLayoutControlEvents_Event { }
    [CoClass(typeof(RasterDataManagementEventsListenerClass))]
    public interface RasterDataManagementEventsListener : IEventListenerHelper, IRasterDataManagementEvents_Event { }
    [CoClass(typeof(RasterStatusListenerClass))]
    public interface RasterStatusListener : IEventListenerHelper, IRasterStatus_Event { }
    [CoClass(typeof(RasterStatus2ListenerClass))]
    public interface RasterStatus2Listener : IEventListenerHelper, IRasterStatus2_Event { }
    [CoClass(typeof(RasterStatusEventListenerClass))]
    public interface RasterStatusEventListener : IEventListenerHelper, IRasterStatusEvent_Event { }
    [CoClass(typeof(RasterStatusEvent2ListenerClass))]
    public interface RasterStatusEvent2Listener : IEventListenerHelper, IRasterStatusEvent2_Event { }
    [CoClass(typeof(RealTimeFeedEventsListenerClass))]
    public interface RealTimeFeedEventsListener : IEventListenerHelper, IRealTimeFeedEvents_Event { }
    [CoClass(typeof(RealTimeFeedManagerEventsListenerClass))]
    public interface RealTimeFeedManagerEventsListener : IEventListenerHelper, IRealTimeFeedManagerEvents_Event { }
    [CoClass(typeof(RelationshipClassEventsListenerClass))]
    public interface RelationshipClassEventsListener : IEventListenerHelper, IRelationshipClassEvents_Event { }
    [CoClass(typeof(RepairConnectivityProgressEventsListenerClass))]
    public interface RepairConnectivityProgressEventsListener : IEventListenerHelper, IRepairConnectivityProgressEvents_Event { }
    [CoClass(typeof(ReplicaProgressListenerClass))]
    public interface ReplicaProgressListener : IEventListenerHelper, IReplicaProgress_Event { }
    [CoClass(typeof(SceneControlEventsListenerClass))]
    public interface SceneControlEventsListener : IEventListenerHelper, ISceneControlEvents_Event { }
    [CoClass(typeof(SceneGraphEventsListenerClass))]
    public interface SceneGraphEventsListener : IEventListenerHelper, ISceneGraphEvents_Event { }
    [CoClass(typeof(SceneGraphEventsDispListenerClass))]
    public interface SceneGraphEventsDispListener : IEventListenerHelper, ISceneGraphEventsDisp_Event { }
    [CoClass(typeof(SceneRendererEventsListenerClass))]
    public interface SceneRendererEventsListener : IEventListenerHelper, ISceneRendererEvents_Event { }
    [CoClass(typeof(SelectionEventsListenerClass))]
    public interface SelectionEventsListener : IEventListenerHelper, ISelectionEvents_Event { }
    [CoClass(typeof(TOCBuddyEventsListenerClass))]
    public interface TOCBuddyEventsListener : IEventListenerHelper, ITOCBuddyEvents_Event { }
    [CoClass(typeof(TOCControlEventsListenerClass))]
    public interface TOCControlEventsListener : IEventListenerHelper, ITOCControlEvents_Event { }
    [CoClass(typeof(ToolbarControlEventsListenerClass))]
    public interface ToolbarControlEventsListener : IEventListenerHelper, IToolbarControlEvents_Event { }
    [CoClass(typeof(TopologyClassEventsListenerClass))]
    public interface TopologyClassEventsListener : IEventListenerHelper, ITopologyClassEvents_Event { }
    [CoClass(typeof(TransformEventsListenerClass))]
    public interface TransformEventsListener : IEventListenerHelper, ITransformEvents_Event { }
    /// <summary>
    /// This listener and the two workspace listeners below are the only ones with non-empty _Event
    /// interfaces, so they are the only three that expose events to subscribers.
    /// </summary>
    [CoClass(typeof(VersionEventsListenerClass))]
    public interface VersionEventsListener : IEventListenerHelper, IVersionEvents_Event { }
    [CoClass(typeof(VersionEvents2ListenerClass))]
    public interface VersionEvents2Listener : IEventListenerHelper, IVersionEvents2_Event { }
    [CoClass(typeof(WMSClientEventsListenerClass))]
    public interface WMSClientEventsListener : IEventListenerHelper, IWMSClientEvents_Event { }
    [CoClass(typeof(WorkspaceEditEventsListenerClass))]
    public interface WorkspaceEditEventsListener : IEventListenerHelper, IWorkspaceEditEvents_Event { }
    /// <summary>
    /// Subscribing to OnCreateDataset or OnDeleteDataset here goes through
    /// IWorkspaceEvents_EventProvider, named by the ComEventInterface attribute on
    /// IWorkspaceEvents_Event.
    /// </summary>
    [CoClass(typeof(WorkspaceEventsListenerClass))]
    public interface WorkspaceEventsListener : IEventListenerHelper, IWorkspaceEvents_Event { }
}
