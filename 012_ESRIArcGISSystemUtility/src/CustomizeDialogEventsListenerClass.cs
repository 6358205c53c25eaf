/*
 * Declares a COM-imported listener coclass for customize dialog events, raised in .NET through
 * ICustomizeDialogEvents_Event. The class has no managed state or logic. The runtime forwards its
 * four extern members to the COM object created from the class Guid.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility {
    /// <summary>
    /// ComImport tells the runtime the type is defined in COM, so new activates the coclass
    /// identified by the Guid.
    /// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ESRI.ArcGIS.Controls.ICustomizeDialogEvents, ESRI.ArcGIS.Controls, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0"), Guid("BC647446-1538-4FDC-AAE2-7B31455083FB"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    public class CustomizeDialogEventsListenerClass : CustomizeDialogEventsListener, IEventListenerHelper, ICustomizeDialogEvents_Event {
        /// <summary>
        /// Startup takes its event interface as a raw IntPtr, passed without marshalling.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// The source goes over as IUnknown and the UID as a COM interface, both marked input only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.esriSystem.UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
}
