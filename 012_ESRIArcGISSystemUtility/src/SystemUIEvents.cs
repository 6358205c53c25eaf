/*
 * Declares COM-imported listener classes that let managed code receive ArcGIS event notifications,
 * plus delegate types for workspace, edit and version event handlers. Each class pairs a
 * GUID-identified COM class with a listener interface, its _Event interface and
 * IEventListenerHelper, and names through ComSourceInterfaces the one ArcGIS source interface
 * whose events it carries. No class has a managed body. Creating one with new activates the COM
 * object by its GUID, and the runtime forwards each Startup, Shutdown, AdviseEvents and
 * UnadviseEvents call to that native object. The delegates are plain .NET types kept out of COM.
 */
namespace ESRI.ArcGIS.SystemUtility {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using ESRI.ArcGIS.Carto;
    using ESRI.ArcGIS.Controls;
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using ESRI.ArcGIS.GeoDatabaseDistributed;
    using ESRI.ArcGIS.NetworkAnalyst;
    using ESRI.ArcGIS.NetworkAnalysis;

    /// <summary>
    /// ComImport with a Guid makes "new NAContextEventsListenerClass()" activate the registered COM
    /// class with that CLSID instead of running managed construction. If no such class is
    /// registered on the machine, creation throws a COMException rather than returning an object.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("7FB84C04-18DC-48F1-A197-8039230B0512")]
    [ComSourceInterfaces("ESRI.ArcGIS.NetworkAnalyst.INAContextEvents, ESRI.ArcGIS.NetworkAnalyst, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class NAContextEventsListenerClass : NAContextEventsListener, INAContextEvents_Event, IEventListenerHelper {
        /// <summary>
        /// InternalCall on an extern method means there is no IL body. In a ComImport class the
        /// runtime routes the call to the matching method of the underlying COM object, so all
        /// behaviour, including the handling of null or zero arguments, is decided natively.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// unkSource is marshaled as a bare IUnknown pointer, so any COM-visible object can be
        /// passed without naming a specific interface. uid is marshaled as an interface pointer, so
        /// it must be a COM object that implements UID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Same shape as the class above, but it has its own CLSID and names INAContextEvents2 as its
    /// only source interface. Each of the two classes therefore creates a separate COM object tied
    /// to one interface.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("8FA39E6C-4521-4196-B8B3-F2444FB056A5")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComSourceInterfaces("ESRI.ArcGIS.NetworkAnalyst.INAContextEvents2, ESRI.ArcGIS.NetworkAnalyst, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    public class NAContextEvents2ListenerClass : NAContextEvents2Listener, INAContextEvents2_Event, IEventListenerHelper {
        /// <summary>
        /// These members are declared in a different order from NAContextEventsListenerClass. That
        /// is harmless, because a call through IEventListenerHelper uses the slot defined by the
        /// interface, not the order of declarations in the class.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names INALayerEvents from the NetworkAnalyst assembly. Like its neighbours it declares no
    /// fields, so all instance state lives in the COM object created from this GUID.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("91035ABB-0E5E-4CBF-9D05-9906AA52DDFF")]
    [ComSourceInterfaces("ESRI.ArcGIS.NetworkAnalyst.INALayerEvents, ESRI.ArcGIS.NetworkAnalyst, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class NALayerEventsListenerClass : NALayerEventsListener, INALayerEvents_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names IMapFrameEvents from the Carto assembly. The attributes are listed in a different
    /// order than on other classes, which has no effect, since attributes are unordered metadata.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("458388E0-4494-4137-9028-7C954D2EC043")]
    [ComSourceInterfaces("ESRI.ArcGIS.Carto.IMapFrameEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    public class MapFrameEventsListenerClass : MapFrameEventsListener, IMapFrameEvents_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names IMapSurroundEvents from Carto. As with every class here, the four members are virtual
    /// extern, so the class has no managed implementation to extend or step into.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("C2423936-3060-4BAC-9239-8D9D2914AC87")]
    [ComSourceInterfaces("ESRI.ArcGIS.Carto.IMapSurroundEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class MapSurroundEventsListenerClass : MapSurroundEventsListener, IMapSurroundEvents_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names ILayerEvents from Carto. Casting an instance to LayerEventsListener,
    /// ILayerEvents_Event or IEventListenerHelper is answered by QueryInterface on the native
    /// object, so an unsupported interface makes the cast fail at run time, not at compile time.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("AD56F818-A618-4F71-B985-6B63818DD205")]
    [ComSourceInterfaces("ESRI.ArcGIS.Carto.ILayerEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    public class LayerEventsListenerClass : LayerEventsListener, ILayerEvents_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names only IMapEvents as its event source. The IMapEvents2 and IMapEvents3 listeners below
    /// use separate CLSIDs, so one instance of this class exposes just the first map event
    /// interface.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("ECC47B0E-37E0-4652-A6EF-FBB289B20382")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("ESRI.ArcGIS.Carto.IMapEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    public class MapEventsListenerClass : MapEventsListener, IMapEvents_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names only IMapEvents2. Its separate CLSID makes it a different COM object from the
    /// IMapEvents and IMapEvents3 listeners.
    /// </summary>
    [ComImport]
    [Guid("B9A8E13E-A35F-47E3-AE0E-0CA6573FD862")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComSourceInterfaces("ESRI.ArcGIS.Carto.IMapEvents2, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    public class MapEvents2ListenerClass : MapEvents2Listener, IMapEvents2_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names only IMapEvents3, the third of the three map listener classes, each of which exposes a
    /// single map event interface.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("A7CCE240-40CD-43CE-9543-2D21A36765E0")]
    [ComSourceInterfaces("ESRI.ArcGIS.Carto.IMapEvents3, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    public class MapEvents3ListenerClass : MapEvents3Listener, IMapEvents3_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names IMapControlEvents2 from the Controls assembly, the only listener in this group whose
    /// source interface comes from that assembly.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("8D966159-26E5-410B-828A-940D42C794A6")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("ESRI.ArcGIS.Controls.IMapControlEvents2, ESRI.ArcGIS.Controls, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    public class MapControlEvents2ListenerClass : MapControlEvents2Listener, IMapControlEvents2_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names INetworkLoaderProgress from the NetworkAnalysis assembly. That is a separate assembly
    /// from NetworkAnalyst, which supplies the three listeners at the top.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("55C9B61D-6AC7-4816-B0E3-CF1EC4CD7DFA")]
    [ComSourceInterfaces("ESRI.ArcGIS.NetworkAnalysis.INetworkLoaderProgress, ESRI.ArcGIS.NetworkAnalysis, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    public class NetworkLoaderProgressListenerClass : NetworkLoaderProgressListener, INetworkLoaderProgress_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names IObjectClassSchemaEvents from the Geodatabase assembly. Its CLSID differs from that of
    /// the object class listener that follows, so schema notifications and object class
    /// notifications come through different objects.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces("ESRI.ArcGIS.Geodatabase.IObjectClassSchemaEvents, ESRI.ArcGIS.Geodatabase, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [Guid("B60F5675-6C71-4869-9506-FE0E8A20D5E7")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class ObjectClassSchemaEventsListenerClass : ObjectClassSchemaEventsListener, IObjectClassSchemaEvents_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// Names IObjectClassEvents from Geodatabase, the last listener class in the group, with the
    /// same four native-forwarded members as the others.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("22ECC02B-23D6-47D7-9AAD-4C78141D75EE")]
    [ComSourceInterfaces("ESRI.ArcGIS.Geodatabase.IObjectClassEvents, ESRI.ArcGIS.Geodatabase, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    public class ObjectClassEventsListenerClass : ObjectClassEventsListener, IObjectClassEvents_Event, IEventListenerHelper {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
    /// <summary>
    /// ComVisible(false) keeps these delegate types out of COM type export. The IDataset argument
    /// is marshaled as an interface pointer whenever the delegate crosses into native code.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWorkspaceEvents_OnDeleteDatasetEventHandler([In, MarshalAs(UnmanagedType.Interface)] IDataset Dataset);
    [ComVisible(false)]
    public delegate void IWorkspaceEvents_OnCreateDatasetEventHandler([In, MarshalAs(UnmanagedType.Interface)] IDataset Dataset);
    /// <summary>
    /// saveEdits is passed by value with [In], so a handler can read it but cannot send a changed
    /// value back to the invoker.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWorkspaceEditEvents_OnStopEditingEventHandler([In] bool saveEdits);
    /// <summary>
    /// Takes no arguments, so a handler learns nothing from the call beyond the fact that it was
    /// invoked.
    /// </summary>
    [ComVisible(false)]
    public delegate void IVersionEvents_OnRefreshVersionEventHandler();
    [ComVisible(false)]
    public delegate void IWorkspaceEditEvents_OnUndoEditOperationEventHandler();
    /// <summary>
    /// All three parameters are ref, so a handler can overwrite them and the invoker reads the new
    /// values after the call. With several subscribers, each later handler sees the earlier ones'
    /// writes, because they share the same variables. errorString is marshaled as a BSTR.
    /// </summary>
    [ComVisible(false)]
    public delegate void IVersionEvents_OnConflictsDetectedEventHandler(ref bool conflictsRemoved, ref bool errorOccurred, [MarshalAs(UnmanagedType.BStr)] ref string errorString);
    [ComVisible(false)]
    public delegate void IWorkspaceEditEvents_OnAbortEditOperationEventHandler();
    [ComVisible(false)]
    public delegate void IWorkspaceEditEvents_OnStopEditOperationEventHandler();
    [ComVisible(false)]
    public delegate void IWorkspaceEditEvents_OnRedoEditOperationEventHandler();
    /// <summary>
    /// withUndoRedo arrives by value with [In], so the handler sees the flag chosen by the invoker
    /// and cannot change it for the caller.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWorkspaceEditEvents_OnStartEditingEventHandler([In] bool withUndoRedo);
    /// <summary>
    /// Like the other parameterless edit-operation delegates here, it carries no data, so a handler
    /// has to query any state it needs from elsewhere.
    /// </summary>
    [ComVisible(false)]
    public delegate void IWorkspaceEditEvents_OnStartEditOperationEventHandler();
}
