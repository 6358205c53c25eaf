/*
 * Declares managed wrappers for COM classes. Each class is marked ComImport with a Guid, so
 * constructing one with new makes the runtime create the COM object registered under that CLSID.
 * Every extern InternalCall method has no managed body and is dispatched to that COM object
 * through the interface the class implements. Fourteen classes are event listeners with one shared
 * shape: ComSourceInterfaces names an event interface from another ArcGIS assembly, and the class
 * implements IEventListenerHelper (Startup, Shutdown, AdviseEvents, UnadviseEvents) plus the
 * matching _Event interface. RegisterServerClass and RegistryHelperClass pass string arguments as
 * BSTRs, and no class declares fields.
 */
using System;
using System.Runtime.CompilerServices;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Controls;
using ESRI.ArcGIS.DataSourcesRaster;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.GeoDatabaseDistributed;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
    /// <summary>
    /// Coclass for OperationProgressListener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.GeoDatabaseDistributed.IOperationProgress, ESRI.ArcGIS.GeoDatabaseDistributed, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [Guid("5A95E946-7485-4785-864C-0A5C156BCB06")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class OperationProgressListenerClass : OperationProgressListener, IEventListenerHelper, IOperationProgress_Event
    {
        /// <summary>
        /// The eventInterface argument is a raw IntPtr, so the interop layer hands the pointer
        /// value through unchanged and applies no marshaling or reference counting to it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown takes no arguments and returns nothing. As with every extern here, a failing
        /// HRESULT from the COM object is turned into a managed exception by the runtime rather
        /// than returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// unkSource is marshaled as a bare IUnknown, so any COM object can be passed, and a
        /// managed object is wrapped in a COM callable wrapper. uid is marshaled as an interface
        /// pointer to the UID object. Both are In-only, so nothing is copied back to the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents takes no arguments, so the call carries nothing about the source that was
        /// given to AdviseEvents. Anything it relies on is held by the COM object behind this
        /// instance.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for PageEventsListener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.Carto.IPageEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("7153D344-45FB-462F-A934-F6081E2A7E3D")]
    public class PageEventsListenerClass : PageEventsListener, IEventListenerHelper, IPageEvents_Event
    {
        /// <summary>
        /// These four members repeat the OperationProgressListenerClass signatures. Only the CLSID,
        /// the IPageEvents source interface from Carto and the IPageEvents_Event interface differ.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown is declared virtual, like the other members, so a managed subclass could
        /// override it. A call that reaches this declaration still goes straight to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// The same AdviseEvents marshaling applies here: IUnknown for the source and an interface
        /// pointer for the UID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents has no parameters and no return value, so the caller gets no result back
        /// and only an exception shows that the call failed.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for PageLayoutControlEventsListener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.Controls.IPageLayoutControlEvents, ESRI.ArcGIS.Controls, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [Guid("4A1C324C-D5D9-498C-B7E2-93A57ADA5C38")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class PageLayoutControlEventsListenerClass : PageLayoutControlEventsListener, IEventListenerHelper, IPageLayoutControlEvents_Event
    {
        /// <summary>
        /// The shared listener members are bound here to the Controls IPageLayoutControlEvents
        /// source. The pointer passed to Startup is forwarded as a plain integer-sized value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown forwards to the COM object created from this class's CLSID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// Because unkSource is typed as object with IUnknown marshaling, the compiler does not
        /// check that the argument supports any particular interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents is the last of the four IEventListenerHelper members for this listener.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for RasterDataManagementEventsListener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.DataSourcesRaster.IRasterDataManagementEvents, ESRI.ArcGIS.DataSourcesRaster, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [Guid("BCEFF158-F855-4C3E-9E10-E0C3512C5C5C")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class RasterDataManagementEventsListenerClass : RasterDataManagementEventsListener, IEventListenerHelper, IRasterDataManagementEvents_Event
    {
        /// <summary>
        /// This listener uses IRasterDataManagementEvents from DataSourcesRaster as its source
        /// interface. Startup receives the IntPtr without conversion.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown has no managed logic, so any behavior comes from the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// Both AdviseEvents arguments are marked In, so changes the COM side makes to them are not
        /// reflected back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents has the same signature as in every other listener in this namespace.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for RasterStatus2Listener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.DataSourcesRaster.IRasterStatus2, ESRI.ArcGIS.DataSourcesRaster, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [Guid("6302A46C-879F-47B3-8B04-6307A8DA2237")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class RasterStatus2ListenerClass : RasterStatus2Listener, IEventListenerHelper, IRasterStatus2_Event
    {
        /// <summary>
        /// This listener is bound to IRasterStatus2. Its members match those of
        /// RasterStatusListenerClass, which uses IRasterStatus, but the two classes have different
        /// CLSIDs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown is dispatched through IEventListenerHelper.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// AdviseEvents marshals uid as UnmanagedType.Interface, so the UID object's interface
        /// pointer is passed rather than a copied GUID value.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents takes no parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for RasterStatusEvent2Listener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.DataSourcesRaster.IRasterStatusEvent2, ESRI.ArcGIS.DataSourcesRaster, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("86ABD11F-B0BB-49E9-8985-16F5AB301270")]
    public class RasterStatusEvent2ListenerClass : RasterStatusEvent2Listener, IEventListenerHelper, IRasterStatusEvent2_Event
    {
        /// <summary>
        /// This listener is paired with IRasterStatusEvent2. Its CLSID differs from
        /// RasterStatusEventListenerClass, so the two create distinct COM objects.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown is an extern member with no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// A null unkSource is marshaled as a null interface pointer, and the COM object decides
        /// how to respond to it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents is forwarded to the COM object without arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for RasterStatusEventListener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.DataSourcesRaster.IRasterStatusEvent, ESRI.ArcGIS.DataSourcesRaster, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("4E9AB238-D13F-4765-81A1-47361B72C7BA")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class RasterStatusEventListenerClass : RasterStatusEventListener, IEventListenerHelper, IRasterStatusEvent_Event
    {
        /// <summary>
        /// This listener is bound to IRasterStatusEvent. The IntPtr passed to Startup is not
        /// validated on the managed side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown is forwarded to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// The AdviseEvents marshaling here is identical to the other listeners.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for RasterStatusListener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.DataSourcesRaster.IRasterStatus, ESRI.ArcGIS.DataSourcesRaster, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("54D33556-1098-4257-90C3-95464587A2AC")]
    public class RasterStatusListenerClass : RasterStatusListener, IEventListenerHelper, IRasterStatus_Event
    {
        /// <summary>
        /// This listener uses IRasterStatus as its source interface, with the same four
        /// IEventListenerHelper members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown has no parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// AdviseEvents passes the source as IUnknown and the UID as an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents is the final member of this listener.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for RealTimeFeedEventsListener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.Carto.IRealTimeFeedEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [Guid("5FFD5647-629D-4D96-998C-EF28E0DEB616")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class RealTimeFeedEventsListenerClass : RealTimeFeedEventsListener, IEventListenerHelper, IRealTimeFeedEvents_Event
    {
        /// <summary>
        /// This listener's source interface is IRealTimeFeedEvents from Carto. Startup forwards the
        /// raw pointer unchanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown is forwarded to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// AdviseEvents marshals its arguments the same way as in the other listeners.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents takes no parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for RealTimeFeedManagerEventsListener
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.Carto.IRealTimeFeedManagerEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [Guid("AA0A20C1-27D6-4513-B3F7-4A0C738F06B3")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class RealTimeFeedManagerEventsListenerClass : RealTimeFeedManagerEventsListener, IEventListenerHelper, IRealTimeFeedManagerEvents_Event
    {
        /// <summary>
        /// This listener is bound to IRealTimeFeedManagerEvents, which is a different source
        /// interface from the IRealTimeFeedEvents listener above.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown is an extern member with no managed body.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// AdviseEvents has In-only arguments: the source as IUnknown and the UID as an interface
        /// pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents is forwarded to the COM object without arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for RegisterServer
    /// </summary>
    [ComImport]
    [Guid("950F77FF-60D6-4A85-B668-B6E52ED11041")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class RegisterServerClass : IRegisterServer, RegisterServer
    {
        /// <summary>
        /// filename is marshaled as a BSTR and marked In, so a .NET null reaches the COM object as
        /// a null BSTR. A failing HRESULT becomes a managed exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Register([MarshalAs(UnmanagedType.BStr), In] string filename);
        /// <summary>
        /// UnRegister has exactly the same single-string signature and marshaling as Register.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnRegister([MarshalAs(UnmanagedType.BStr), In] string filename);
    }

    /// <summary>
    /// Coclass for RegistryHelper
    /// </summary>
    [ComImport]
    [Guid("5E8A0EEB-B880-4E90-A41C-2C98668BE59B")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class RegistryHelperClass : RegistryHelper, IRegistryHelper
    {
        /// <summary>
        /// keyType is passed as a plain 32-bit int, and the managed side does no range check.
        /// Parent and key are marshaled as BSTRs.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CreateReplaceKey([In] int keyType, [MarshalAs(UnmanagedType.BStr), In] string Parent, [MarshalAs(UnmanagedType.BStr), In] string key);
        /// <summary>
        /// The bool return uses COM interop's default VARIANT_BOOL marshaling. Unlike
        /// CreateReplaceKey and DeleteKey, this method takes no Parent argument, so only the key
        /// string is sent.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool KeyExists([In] int keyType, [MarshalAs(UnmanagedType.BStr), In] string key);
        /// <summary>
        /// DeleteKey takes the same arguments in the same order as CreateReplaceKey (keyType,
        /// Parent, key), so one set of values can be used for both calls.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DeleteKey([In] int keyType, [MarshalAs(UnmanagedType.BStr), In] string Parent, [MarshalAs(UnmanagedType.BStr), In] string key);
    }

    /// <summary>
    /// Coclass for RelationshipClassEventsListenerClass
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("BFDE528F-B60B-438F-BD06-CD1304AE0822")]
    [ComSourceInterfaces("ESRI.ArcGIS.Geodatabase.IRelationshipClassEvents, ESRI.ArcGIS.Geodatabase, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class RelationshipClassEventsListenerClass : RelationshipClassEventsListener, IEventListenerHelper, IRelationshipClassEvents_Event
    {
        /// <summary>
        /// This listener is bound to the Geodatabase IRelationshipClassEvents source and declares
        /// the standard four listener members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown is forwarded to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// AdviseEvents marshals its arguments as in the other listeners.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents takes no parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for RepairConnectivityProgressEventsListenerClass
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [Guid("4817F2DD-119A-416C-B633-49320DC8F1F5")]
    [ComSourceInterfaces("ESRI.ArcGIS.Geodatabase.IRepairConnectivityProgressEvents, ESRI.ArcGIS.Geodatabase, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    public class RepairConnectivityProgressEventsListenerClass : RepairConnectivityProgressEventsListener, IEventListenerHelper, IRepairConnectivityProgressEvents_Event
    {
        /// <summary>
        /// This listener's source interface is IRepairConnectivityProgressEvents from Geodatabase.
        /// The Startup pointer is passed without marshaling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown has no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// AdviseEvents uses the same In-only IUnknown and interface-pointer marshaling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents is forwarded to the COM object.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for ReplicaProgressListenerClass
    /// </summary>
    [ComImport]
    [ComSourceInterfaces("ESRI.ArcGIS.GeoDatabaseDistributed.IReplicaProgress, ESRI.ArcGIS.GeoDatabaseDistributed, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [Guid("A607F9B1-3397-42D0-86DA-4D31A5D1808C")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class ReplicaProgressListenerClass : ReplicaProgressListener, IEventListenerHelper, IReplicaProgress_Event
    {
        /// <summary>
        /// This listener is bound to IReplicaProgress from GeoDatabaseDistributed, the same
        /// assembly as IOperationProgress at the top of this namespace.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown is an extern call with no managed body.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// AdviseEvents has the same argument marshaling as the other listeners.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents takes no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }

    /// <summary>
    /// Coclass for SceneControlEventsListener
    /// </summary>
    [ComImport]
    [Guid("A0A047A7-B787-43EA-9ED6-E5BC045AB54C")]
    [ComSourceInterfaces("ESRI.ArcGIS.Controls.ISceneControlEvents, ESRI.ArcGIS.Controls, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    public class SceneControlEventsListenerClass : SceneControlEventsListener, IEventListenerHelper, ISceneControlEvents_Event
    {
        /// <summary>
        /// This listener is bound to the Controls ISceneControlEvents source and declares the
        /// standard four IEventListenerHelper members.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        /// <summary>
        /// Shutdown is forwarded to the COM object created from this class's CLSID.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// AdviseEvents passes the source as IUnknown and the UID as an interface pointer, and both
        /// are In-only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] UID uid);
        /// <summary>
        /// UnadviseEvents is the last member in this namespace and takes no parameters.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
}
