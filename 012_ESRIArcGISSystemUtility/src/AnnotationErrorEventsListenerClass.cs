/*
 * Declares a COM-imported listener coclass for annotation error events, surfaced to .NET through
 * IAnnotationErrorEvents_Event. The class holds no managed state. Its four extern members are
 * routed by the runtime to the COM object behind the class Guid.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility {
    [Guid("5F689826-C59B-4157-AC0F-BCB275E0C295"), ClassInterface(ClassInterfaceType.None), ComSourceInterfaces("ESRI.ArcGIS.Carto.IAnnotationErrorEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class AnnotationErrorEventsListenerClass : AnnotationErrorEventsListener, IEventListenerHelper, IAnnotationErrorEvents_Event {
        /// <summary>
        /// Startup receives its event interface as an unmarshalled IntPtr.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup(IntPtr eventInterface);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// The source object is marshalled as IUnknown and the UID as a COM interface pointer, both
        /// input only.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AdviseEvents([MarshalAs(UnmanagedType.IUnknown), In] object unkSource, [MarshalAs(UnmanagedType.Interface), In] ESRI.ArcGIS.esriSystem.UID uid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void UnadviseEvents();
    }
}
