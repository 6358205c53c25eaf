/*
 * Wraps a native job manager COM class through three interfaces, with each method an extern
 * forwarded by the runtime. It starts a new job, edits an existing cadastral job, shows or hides
 * its window, and seeds the parcel ID sets used for editing and for the area of interest.
 */
namespace ESRI.ArcGIS.CadastralUI;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[Guid("E84C8205-214A-4317-A5AA-8F2E0FA4C2F4")]
[ClassInterface(ClassInterfaceType.None)]
[ComImport]
public class JobManagerClass : JobManager, IJobManager, IJobManager2 {
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void EditJob([In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoDatabaseExtensions.ICadastralJob pEditingJob);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void NewJob();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void ShowWindow([In] bool Show);
    
    /// <summary>
    /// Passed by ref, so the caller must supply an assignable variable that holds the feature ID
    /// set.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void InitialEditParcels([In] [MarshalAs(UnmanagedType.Interface)] ref ESRI.ArcGIS.Carto.IFeatureIDSet ppEditParcelIDs);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void InitialAOAParcels([In] [MarshalAs(UnmanagedType.Interface)] ref ESRI.ArcGIS.Carto.IFeatureIDSet ppAOAParcelIDs);
}
