/*
 * Exposes a COM class, identified by the Guid below, as a .NET type so that managed code can
 * create it and call it through its snap agent, snap feedback, snap category, licensing,
 * persistence and extension interfaces. No member has a managed body. Each is extern and marked
 * InternalCall, so the runtime sends every call to the COM object, and each result comes from that
 * object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using stdole;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.Editor;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.ArcScan
{
    /// <summary>
    /// FCanCreate lets callers create the class with new. The Guid is the class identifier used to
    /// create the underlying COM object, so changing it binds the type to a different class.
    /// </summary>
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("2175AC5B-A03E-4195-8A33-4E535773DC69")]
    public class CenterlinesSnapClass : CenterlinesSnap, ESRI.ArcGIS.Editor.ISnapAgent, ESRI.ArcGIS.Editor.ISnapAgentFeedback, ESRI.ArcGIS.Editor.ISnapAgentCategory, ESRI.ArcGIS.Carto.ILicensedComponent, ESRI.ArcGIS.esriSystem.IPersist, ESRI.ArcGIS.esriSystem.IPersistStream, ESRI.ArcGIS.esriSystem.IExtension
    {
        public virtual extern string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// The COM object does the snapping of point against geom within tolerance, and the bool it
        /// returns is passed back as is. The point goes across as an interface, so any change the
        /// object makes to it is seen by the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool Snap([In] [MarshalAs(UnmanagedType.Interface)] IGeometry geom, [In] [MarshalAs(UnmanagedType.Interface)] IPoint point, [In] double tolerance);

        public virtual extern string SnapText
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        public virtual extern string Category
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool get_ValidLicense([In] [MarshalAs(UnmanagedType.Struct)] ref object initData);

        /// <summary>
        /// This public GetClassID serves IPersist, and the explicit one below serves
        /// IPersistStream. Both are extern, so each reaches the COM object on its own.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetClassID(out Guid pClassID);

        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ESRI.ArcGIS.esriSystem.IPersistStream.GetClassID(out Guid pClassID);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void IsDirty();

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Load([In] [MarshalAs(UnmanagedType.Interface)] IStream pstm);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Save([In] [MarshalAs(UnmanagedType.Interface)] IStream pstm, [In] int fClearDirty);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetSizeMax(out _ULARGE_INTEGER pcbSize);

        extern string ESRI.ArcGIS.esriSystem.IExtension.Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup([In] [MarshalAs(UnmanagedType.Struct)] ref object initializationData);

        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
    }
}
