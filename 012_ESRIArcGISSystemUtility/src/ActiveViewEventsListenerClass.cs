/*
 * Declares a COM-imported listener coclass for active view events, exposed in .NET through
 * IActiveViewEvents_Event. Startup, Shutdown, AdviseEvents and UnadviseEvents carry no managed
 * body. The runtime forwards each call to the COM object created from the class Guid.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility {
    /// <summary>
    /// Creating this type with new activates the COM class identified by the Guid.
    /// ComSourceInterfaces links the COM IActiveViewEvents callbacks to the managed events.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ESRI.ArcGIS.Carto.IActiveViewEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0"), Guid("7992B64E-6BF8-46E6-B77B-E529199CFFAD"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class ActiveViewEventsListenerClass : ActiveViewEventsListener, IEventListenerHelper, IActiveViewEvents_Event {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// Because unkSource is marshalled as IUnknown, any COM object can be offered as the event
        /// source; the UID goes over as an interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.esriSystem.UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
}
