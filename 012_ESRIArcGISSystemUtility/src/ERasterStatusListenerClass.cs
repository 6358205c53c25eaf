/*
 * Declares a COM-imported listener coclass for raster status callbacks, raised in .NET through
 * IERasterStatus_Event. The class holds no state. The runtime forwards Startup, Shutdown,
 * AdviseEvents and UnadviseEvents to the COM object named by the Guid.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility {
    /// <summary>
    /// ComSourceInterfaces ties the COM IERasterStatus source interface to the managed events.
    /// FCanCreate lets new create the coclass.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), Guid("5E2E19C7-9602-413D-8BD9-5E72A9A10221"), ComSourceInterfaces("ESRI.ArcGIS.DataSourcesRaster.IERasterStatus, ESRI.ArcGIS.DataSourcesRaster, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class ERasterStatusListenerClass : ERasterStatusListener, IEventListenerHelper, IERasterStatus_Event {
        /// <summary>
        /// The event interface is passed as a bare IntPtr, so the interop layer neither marshals it
        /// nor counts references on it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// The source is passed as IUnknown and the UID as a COM interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.esriSystem.UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
}
