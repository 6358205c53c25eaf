/*
 * Declares a COM-imported listener coclass for display events, surfaced to .NET through
 * IDisplayEvents_Event. Every member is an extern call with no managed body. The runtime routes
 * each one to the COM object activated from the class Guid.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
    /// <summary>
    /// ComSourceInterfaces links the COM IDisplayEvents callbacks to the managed events.
    /// ClassInterfaceType.None means no class interface is generated.
    /// </summary>
    [Guid("76D8EA72-7767-412C-AA3B-6B0E204E00B2"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ESRI.ArcGIS.Display.IDisplayEvents, ESRI.ArcGIS.Display, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class DisplayEventsListenerClass : DisplayEventsListener, IEventListenerHelper, IDisplayEvents_Event {
        /// <summary>
        /// The IntPtr argument reaches the COM side unmarshalled.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// unkSource is marshalled as IUnknown so any COM object can be given; the UID crosses as
        /// an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.esriSystem.UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
}
