/*
 * Wraps a natively created tracking extension for .NET. Every member is an extern call that the
 * runtime forwards to the matching interface on the native object, so no logic runs in this class.
 * The object can be saved to and loaded from a stream, started and shut down by a host
 * application, hold a collection of temporal graphs indexed by short, and report its tracking
 * environment. Where ITrackingEnvironment3 repeats a member of an earlier interface, a separate
 * explicit implementation is declared so that each interface slot is bound.
 */
namespace ESRI.ArcGIS.TrackingAnalystUI
{
    using ESRI.ArcGIS;
    using ESRI.ArcGIS.esriSystem;
    using ESRI.ArcGIS.TrackingAnalyst;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// ComImport with this Guid makes new TAExtensionClass() create the native object from that
    /// class ID. ClassInterfaceType.None means no class interface is generated, so callers reach
    /// members through the implemented interfaces.
    /// </summary>
    [ComImport, Guid("D53BF20F-24FB-11D4-B34C-00104BA2ABCC"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    public class TAExtensionClass : TAExtension, IPersistStream, IPersist, IExtension, IDocumentVersionSupportGEN, ITemporalGraphs, ITrackingEnvironment, ITrackingEnvironment3, IExtensionConfig, ISupportErrorInfo
    {
        /// <summary>
        /// Adds to the collection read back through Count and get_Graph. The argument crosses as a
        /// COM interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddGraph([In, MarshalAs(UnmanagedType.Interface)] ITemporalGraph piTemporalGraph);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Close();
        /// <summary>
        /// Reports the upper bound of bytes that Save will write, as an unsigned 64-bit value in
        /// the _ULARGE_INTEGER struct.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetSizeMax(out _ULARGE_INTEGER pcbSize);
        /// <summary>
        /// The public GetClassID serves IPersist, while the explicit IPersistStream.GetClassID
        /// further down binds the same name for the derived interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void GetClassID(out Guid pClassID);
        /// <summary>
        /// Pairs with IsSupportedAtVersion. The result is marshalled from a VARIANT, so its runtime
        /// type depends on what the native side returns.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Struct)]
        public virtual extern object ConvertToSupportedObject([In] esriArcGISVersion docVersion);
        /// <summary>
        /// The data is passed by reference as a VARIANT, so the native side may replace it.
        /// ITrackingEnvironment3 has its own Initialize slot, declared separately.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Initialize([In, MarshalAs(UnmanagedType.Struct)] ref object pInitializationData);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern enumTrackingEnv RunningEnvironment();
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ITrackingEnvironment3.Initialize([In, MarshalAs(UnmanagedType.Struct)] ref object pInitializationData);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void InterfaceSupportsErrorInfo([In] ref Guid riid);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void IsDirty();
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern bool IsSupportedAtVersion([In] esriArcGISVersion docVersion);
        /// <summary>
        /// Reads state from a COM IStream, the counterpart of Save.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Load([In, MarshalAs(UnmanagedType.Interface)] IStream pstm);
        /// <summary>
        /// Removes by position rather than by reference, using the same short index type as Count
        /// and get_Graph.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void RemoveGraph([In] short nIndex);
        /// <summary>
        /// fClearDirty is a COM BOOL, where any nonzero value asks the object to clear its dirty
        /// flag after writing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Save([In, MarshalAs(UnmanagedType.Interface)] IStream pstm, [In] int fClearDirty);
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void IPersistStream.GetClassID(out Guid pClassID);
        /// <summary>
        /// Entry point through which a host application starts the extension, with Shutdown as its
        /// counterpart. The initialization data crosses by reference as a VARIANT.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Startup([In, MarshalAs(UnmanagedType.Struct)] ref object initializationData);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Shutdown();
        /// <summary>
        /// Getter and setter are separate native calls, so the stored value is whatever the native
        /// object keeps.
        /// </summary>
        public virtual extern esriExtensionState State { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Strings in this class come back as BSTRs, which the marshaller converts to .NET strings.
        /// </summary>
        public virtual extern string Name { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern ILabelEngineManager2 LabelEngineManager { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        public virtual extern string ProductName { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        public virtual extern ITAUpdateControl DisplayManager { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        public virtual extern short Count { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern string Description { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// Written as a method because a COM indexed property has no plain C# property form. It
        /// takes the same short index type as Count.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ITemporalGraph get_Graph([In] short nIndex);
        public virtual extern ITemporalReference DefaultTemporalReference { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        public virtual extern ITemporalLegendGroup DefaultTemporalLegendGroup { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall)]
        extern void ITrackingEnvironment3.Close();
        /// <summary>
        /// Code holding an ITrackingEnvironment3 reference reaches these explicit members, while
        /// code holding the class reaches the public members of the same names.
        /// </summary>
        extern bool ITrackingEnvironment3.EnableTemporalDisplayManagement { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        public virtual extern bool Attached { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern bool Licensed { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        extern ITemporalReference ITrackingEnvironment3.DefaultTemporalReference { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        extern bool ITrackingEnvironment3.Attached { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        extern bool ITrackingEnvironment3.IsRunningInArcMap { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        extern bool ITrackingEnvironment3.IsRunningInApplication { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        extern bool ITrackingEnvironment3.IsRunningInCatalog { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        extern bool ITrackingEnvironment3.IsRunningInMapControl { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        extern bool ITrackingEnvironment3.Licensed { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Set-only, so the current value cannot be read back through ITrackingEnvironment3.
        /// </summary>
        extern bool ITrackingEnvironment3.HideTrackingConnectionsFolder { [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        extern ITemporalLegendGroup ITrackingEnvironment3.DefaultTemporalLegendGroup { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        extern ILabelEngineManager2 ITrackingEnvironment3.LabelEngineManager { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        extern ITAUpdateControl ITrackingEnvironment3.DisplayManager { [MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        public virtual extern bool EnableTemporalDisplayManagement { [MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        /// <summary>
        /// Together with RunningEnvironment, these flags describe the host the native object runs
        /// in, and none can be set from here.
        /// </summary>
        public virtual extern bool IsRunningInMapControl { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern bool IsRunningInApplication { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern bool IsRunningInCatalog { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        public virtual extern bool IsRunningInArcMap { [MethodImpl(MethodImplOptions.InternalCall)] get; }
        /// <summary>
        /// Set-only like its explicit counterpart, with no getter on the class.
        /// </summary>
        public virtual extern bool HideTrackingConnectionsFolder { [MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
    }
}
