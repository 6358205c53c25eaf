/*
 * Declares a COM-imported listener coclass for basic overposter events, raised in .NET through
 * IBasicOverposterEvents_Event. None of its members has a managed body. The runtime forwards
 * Startup, Shutdown, AdviseEvents and UnadviseEvents to the COM object created from the Guid.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility {
    /// <summary>
    /// The Guid picks the COM class to activate. ComSourceInterfaces ties the COM
    /// IBasicOverposterEvents callbacks to the managed events.
    /// </summary>
    [Guid("49BE4EC6-D90D-40A1-BB6A-0D838F2EE93E"), ClassInterface(ClassInterfaceType.None), TypeLibType(TypeLibTypeFlags.FCanCreate), ComSourceInterfaces("ESRI.ArcGIS.Carto.IBasicOverposterEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
    [ComImport]
    public class BasicOverposterEventsListenerClass : BasicOverposterEventsListener, IEventListenerHelper, IBasicOverposterEvents_Event {
        /// <summary>
        /// The pointer goes across as a bare IntPtr, so no interface marshalling or reference
        /// counting is applied.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// The In attributes mark both arguments as one-way into the COM call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.esriSystem.UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
}
