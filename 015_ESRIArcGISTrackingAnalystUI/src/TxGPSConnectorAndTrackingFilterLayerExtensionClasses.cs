/*
 * Declares two COM interop classes for Tracking Analyst objects: a GPS connector and a tracking
 * filter layer extension. Neither has a managed body: every member is extern, so the runtime
 * creates the underlying COM object from the class's Guid and forwards each call to it. Strings,
 * variants and interface pointers are converted as the MarshalAs attributes say. The connector
 * handles connection control, message sending and receiving with counters, diagnostics and ArcMap
 * document callbacks, and raises OnMessage and OnDisconnect through the _IPlugInEvents connection
 * point. The filter layer extension gives a feature layer an extended definition expression and
 * persists itself through IPersistStream.
 */
using System;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.TrackingAnalystUI
{
    /// <summary>
    /// The Guid is the CLSID used when this class is created with new. ClassInterfaceType.None
    /// stops the runtime from exposing a generated class interface, so COM clients reach the object
    /// only through the listed interfaces. ComSourceInterfaces names _IPlugInEvents as the outgoing
    /// interface whose callbacks back the OnDisconnect and OnMessage events.
    /// </summary>
    [Guid("4761F094-B0DE-41A2-9106-7BA28A576814")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces(typeof(ESRI.ArcGIS.TrackingAnalyst._IPlugInEvents))]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class TxGPSConnectorClass : TxGPSConnector, ESRI.ArcGIS.TrackingAnalyst.ITxConnectorEvents, _IPlugInEvents_Event, ESRI.ArcGIS.ArcMapUI.IDocumentEvents, ESRI.ArcGIS.TrackingAnalyst.ITxDiagnostics, ESRI.ArcGIS.TrackingAnalyst.IServerConnection, ESRI.ArcGIS.TrackingAnalyst.IServerConnection2, ESRI.ArcGIS.TrackingAnalyst.ITxConnectorSetup, ESRI.ArcGIS.TrackingAnalyst.ITxConnectionMessages, ESRI.ArcGIS.TrackingAnalyst.IConnectionStatistics, ESRI.ArcGIS.esriSystem.ISupportErrorInfo, ESRI.ArcGIS.Display.IConnectionPointContainer
    {
        /// <summary>
        /// Interface-typed parameters and returns cross as COM interface pointers, and on the
        /// managed side they appear as runtime callable wrappers.
        /// </summary>
        public virtual extern void OnConnectorMessage([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.IMessage piMessage);

        public virtual extern void OnConnectorDisconnect();

        /// <summary>
        /// Username and password are marshaled as BSTRs, and a null string is sent as a null BSTR.
        /// </summary>
        public virtual extern void OnConnectorConnect([In][MarshalAs(UnmanagedType.BStr)] string bstrUserName, [In][MarshalAs(UnmanagedType.BStr)] string bstrPassword);

        public virtual extern void OnConnectorProperties(bool bvarSetProperties, [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.IPropSet piConnectionProperties);

        public virtual extern void OnEnableMessages();

        public virtual extern void OnDisableMessages();

        public virtual extern void ActiveViewChanged();

        public virtual extern void MapsChanged();

        /// <summary>
        /// Booleans in COM interop methods marshal by default as VARIANT_BOOL, so true and false
        /// map to -1 and 0 on the COM side.
        /// </summary>
        public virtual extern bool OnContextMenu([In] int x, [In] int y);

        public virtual extern void NewDocument();

        public virtual extern void OpenDocument();

        public virtual extern bool BeforeCloseDocument();

        public virtual extern void CloseDocument();

        /// <summary>
        /// The get_ and set_ methods are the raw COM property accessors exposed as ordinary
        /// methods. The explicit interface properties further down serve callers that hold an
        /// interface reference.
        /// </summary>
        public virtual extern int get_LastConnectionErrorCode();

        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_LastConnectionErrorMessage();

        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ActivityLog();

        public virtual extern bool get_IsConnected();

        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ServerName();

        public virtual extern void set_ServerName([In][MarshalAs(UnmanagedType.BStr)] string pVal);

        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_UserName();

        public virtual extern bool get_EnableDataFiltering();

        public virtual extern void set_EnableDataFiltering([In] bool pbvVal);

        /// <summary>
        /// UnmanagedType.Struct marshals the result as a VARIANT, so the caller gets a boxed object
        /// whose runtime type is set by the COM side, for example an array, or null for VT_EMPTY.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_DataSetDefinitionList();

        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_EnabledDataDefinitions();

        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ConnectionName();

        public virtual extern void set_ConnectionName([In][MarshalAs(UnmanagedType.BStr)] string pbstrConnectionName);

        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ConnectionString();

        public virtual extern void set_ConnectionString([In][MarshalAs(UnmanagedType.BStr)] string pbstrConnectionString);

        public virtual extern void Connect([In][MarshalAs(UnmanagedType.BStr)] string bstrUserName, [In][MarshalAs(UnmanagedType.BStr)] string bstrPassword);

        public virtual extern void Disconnect();

        public virtual extern void sendMessage([MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.IMessage piMessage);

        /// <summary>
        /// A null interface pointer from the COM object arrives as null here, so callers should
        /// check the result before use.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.TrackingAnalyst.IMessage getMessage([In] int nTimeOutInMilliseconds);

        public virtual extern void enableDataDefinition([In][MarshalAs(UnmanagedType.BStr)] string bstrDataDefinitionID);

        public virtual extern void disableDataDefinition([In][MarshalAs(UnmanagedType.BStr)] string bstrDataDefinitionID);

        public virtual extern void returnDataSetDefinition([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.IDatasetDef piDataSetDef);

        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.TrackingAnalyst.IDatasetDef getDataSetDefinition([In][MarshalAs(UnmanagedType.BStr)] string bstrName);

        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.TrackingAnalyst.IResponseMessage sendCommand([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.ICommandMessage piCmdMsg, [In] int nTimeOut);

        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.TrackingAnalyst.IPropSet get_ConnectionProperties();

        public virtual extern void set_ConnectionProperties([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.IPropSet ppiProperties);

        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.TrackingAnalyst.IPlugin get_PlugIn();

        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_TrackingServicesList();

        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.GeoDatabaseExtensions.ITrackingServiceDef getTrackingService([In][MarshalAs(UnmanagedType.BStr)] string bstrName);

        public virtual extern void returnTrackingService([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoDatabaseExtensions.ITrackingServiceDef piTrackingServiceDef);

        /// <summary>
        /// These calls pass the action collection as bare IUnknown, typed only as object. Casting
        /// it to a specific interface performs QueryInterface and throws InvalidCastException when
        /// that interface is unsupported.
        /// </summary>
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object getServerActions([In] bool bForEditing);

        public virtual extern void returnServerActions([In] bool bSave, [In][MarshalAs(UnmanagedType.IUnknown)] object piActionCollection);

        public virtual extern void AddMessageDefinition([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.TrackingAnalyst.IDatasetDef piMessageDef);

        public virtual extern void AddTrackingServiceDefinition([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoDatabaseExtensions.ITrackingServiceDef piServiceDef);

        public virtual extern bool ValidateTrackingService([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoDatabaseExtensions.ITrackingServiceDef piServiceDef);

        public virtual extern void RemoveTrackingServiceDef([In][MarshalAs(UnmanagedType.BStr)] string bstrServiceName);

        public virtual extern void RemoveMessageDef([In][MarshalAs(UnmanagedType.BStr)] string bstrMessageDefinitionName);

        public virtual extern void AddDebugMessage([In][MarshalAs(UnmanagedType.BStr)] string bstrMessage);

        public virtual extern void AddDataMessage([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoDatabaseExtensions.IDataMessage piMessage);

        public virtual extern ESRI.ArcGIS.TrackingAnalyst.enumConnectionStatus get_ConnectionStatus();

        public virtual extern void set_ConnectionStatus([In] ESRI.ArcGIS.TrackingAnalyst.enumConnectionStatus peConnectionStatus);

        public virtual extern int get_ErrorCode();

        public virtual extern void set_ErrorCode([In] int pdwLastErrorCode);

        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string get_ErrorMessage();

        public virtual extern void set_ErrorMessage([In][MarshalAs(UnmanagedType.BStr)] string pbstrLastErrorMessage);

        /// <summary>
        /// The parent is accepted as bare IUnknown, and this class has no matching getter for it.
        /// </summary>
        public virtual extern void set_Parent([In][MarshalAs(UnmanagedType.IUnknown)] object A_1);

        public virtual extern int get_MessageCount();

        /// <summary>
        /// ComAliasName records the COM type stdole.OLE_HANDLE, but the value arrives as a plain
        /// 32-bit int. It would need wrapping in an IntPtr before use with APIs that take handles.
        /// </summary>
        [return: ComAliasName("stdole.OLE_HANDLE")]
        public virtual extern int get_EventReadyHandle();

        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ESRI.ArcGIS.TrackingAnalyst.IMessage NextMessage();

        /// <summary>
        /// Each counter comes back as a VARIANT, so the COM object decides the boxed numeric type.
        /// Reading it with Convert is safer than a fixed unboxing cast, which throws on a type
        /// mismatch.
        /// </summary>
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_ReceivedMessageCount();

        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_PulledMessageCount();

        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_DiscardedMessageCount();

        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_CurrentDiscardedMessageCount();

        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object get_QueuedMessageCount();

        /// <summary>
        /// With default HRESULT translation, a failing result from any of these methods is thrown
        /// as a COMException instead of being returned. The Guid arguments are passed by ref
        /// because the COM signatures take a pointer to an IID.
        /// </summary>
        public virtual extern void InterfaceSupportsErrorInfo([In] ref Guid riid);

        public virtual extern void EnumConnectionPoints([MarshalAs(UnmanagedType.Interface)] out ESRI.ArcGIS.Display.IEnumConnectionPoints ppEnum);

        /// <summary>
        /// The connection points found here back the OnDisconnect and OnMessage events declared at
        /// the end of the class.
        /// </summary>
        public virtual extern void FindConnectionPoint([In] ref Guid riid, [MarshalAs(UnmanagedType.Interface)] out ESRI.ArcGIS.Display.IConnectionPoint ppCP);

        // Explicit interface members
        extern int ESRI.ArcGIS.TrackingAnalyst.IServerConnection.LastConnectionErrorCode
        {
            // Callers that read LastConnectionErrorCode through an IServerConnection reference
            // reach this getter. It is its own extern entry, separate from the public
            // get_LastConnectionErrorCode method.
            get;
        }

        extern string ESRI.ArcGIS.TrackingAnalyst.IServerConnection.LastConnectionErrorMessage
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Through ITxConnectorSetup, ServerName, UserName and ConnectionString are getters only
        /// here, while the setters for ServerName and ConnectionString appear as the public set_
        /// methods.
        /// </summary>
        extern string ESRI.ArcGIS.TrackingAnalyst.ITxConnectorSetup.ServerName
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        extern string ESRI.ArcGIS.TrackingAnalyst.ITxConnectorSetup.UserName
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        extern string ESRI.ArcGIS.TrackingAnalyst.ITxConnectorSetup.ConnectionString
        {
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// Attaching a handler to these events registers a sink with the COM object's
        /// _IPlugInEvents connection point, and detaching removes it. Until a handler is attached,
        /// no callbacks arrive in managed code.
        /// </summary>
        public virtual extern event _IPlugInEvents_OnDisconnectEventHandler OnDisconnect;

        public virtual extern event _IPlugInEvents_OnMessageEventHandler OnMessage;
    }

    /// <summary>
    /// This second COM class has no ComSourceInterfaces attribute, so it exposes no events. Its
    /// Guid is the CLSID used when it is instantiated.
    /// </summary>
    [Guid("390172EE-6B0D-41E5-A2F5-EE4A173885FB")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class TrackingFilterLayerExtensionClass : TrackingFilterLayerExtension, ITrackingFilterLayerExtension, ESRI.ArcGIS.Carto.IFeatureLayerExtendedDefinition, ESRI.ArcGIS.esriSystem.IPersist, ESRI.ArcGIS.esriSystem.IPersistStream, ESRI.ArcGIS.esriSystem.IDocumentVersionSupportGEN
    {
        /// <summary>
        /// The expression is returned through an out BSTR parameter instead of a return value,
        /// mirroring the COM signature.
        /// </summary>
        public virtual extern void ExtendedDefinitionExpression([MarshalAs(UnmanagedType.BStr)] out string pExpression);

        /// <summary>
        /// This public GetClassID serves IPersist callers. The separate explicit
        /// IPersistStream.GetClassID at the end of the class serves callers that hold an
        /// IPersistStream reference.
        /// </summary>
        public virtual extern void GetClassID(out Guid pClassID);

        public virtual extern void IsDirty();

        public virtual extern void Load([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm);

        /// <summary>
        /// fClearDirty is a COM BOOL passed as int, where a nonzero value asks the object to reset
        /// its dirty state after writing. Load is expected to read back from a stream whatever Save
        /// wrote to it.
        /// </summary>
        public virtual extern void Save([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IStream pstm, [In] int fClearDirty);

        /// <summary>
        /// GetSizeMax reports, as a 64-bit ULARGE_INTEGER struct, an upper bound in bytes on what
        /// Save would write.
        /// </summary>
        public virtual extern void GetSizeMax(out ESRI.ArcGIS.esriSystem._ULARGE_INTEGER pcbSize);

        /// <summary>
        /// This method and ConvertToSupportedObject work as a pair. When a target document version
        /// is not supported, ConvertToSupportedObject returns, as a VARIANT, an object to persist
        /// for that version.
        /// </summary>
        public virtual extern bool IsSupportedAtVersion([In] ESRI.ArcGIS.esriSystem.esriArcGISVersion docVersion);

        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ConvertToSupportedObject([In] ESRI.ArcGIS.esriSystem.esriArcGISVersion docVersion);

        // Explicit interface members

        extern void ESRI.ArcGIS.esriSystem.IPersistStream.GetClassID(out Guid pClassID);
    }
}
