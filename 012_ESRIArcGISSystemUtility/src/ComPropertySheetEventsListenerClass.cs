/*
 * Declares a COM-imported listener coclass for property sheet events from the SystemUI library,
 * exposed as .NET events through IComPropertySheetEvents_Event. The class keeps no state. The
 * runtime routes each extern member to the COM object named by the class Guid.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility {
    /// <summary>
    /// ComSourceInterfaces maps the COM IComPropertySheetEvents source interface to the managed
    /// events. ClassInterfaceType.None leaves only the implemented interfaces for callers.
    /// </summary>
    [ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ESRI.ArcGIS.SystemUI.IComPropertySheetEvents, ESRI.ArcGIS.SystemUI, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0"), Guid("200FB674-3680-402C-9AB3-4ADC3E5B336C"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class ComPropertySheetEventsListenerClass : ComPropertySheetEventsListener, IEventListenerHelper, IComPropertySheetEvents_Event {
        /// <summary>
        /// The event interface is handed over as a raw IntPtr with no marshalling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// unkSource is passed as IUnknown, so the caller can supply any COM object. The UID is
        /// marshalled as an interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.esriSystem.UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
}
