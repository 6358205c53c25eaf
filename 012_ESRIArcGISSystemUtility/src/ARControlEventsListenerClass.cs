/*
 * Declares a COM-imported listener coclass that connects to a publisher control's event source and
 * raises its callbacks as .NET events through IARControlEvents_Event. The class has no state and
 * no logic of its own: the runtime routes every extern member to the underlying COM object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility {
    /// <summary>
    /// ComSourceInterfaces maps the COM IARControlEvents source interface onto the .NET events of
    /// IARControlEvents_Event. ClassInterfaceType.None means callers reach members only through the
    /// implemented interfaces.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ESRI.ArcGIS.PublisherControls.IARControlEvents, ESRI.ArcGIS.PublisherControls, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0"), Guid("46D94040-B8E2-48A1-9429-F1A9731AE50C"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class ARControlEventsListenerClass : ARControlEventsListener, IEventListenerHelper, IARControlEvents_Event {
        /// <summary>
        /// The event interface is passed as a raw IntPtr, so the interop layer neither marshals it
        /// nor changes its reference count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// The source crosses as a plain IUnknown pointer and the UID as a COM interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.esriSystem.UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
}
