/*
 * Wraps a creatable COM map layer of joined control points, exposed through the layer, geodataset
 * and legend-info interfaces. Every member is an extern accessor or method that the runtime
 * forwards to the native object, so the class keeps no state of its own. Properties appear as
 * paired get_ and set_ methods marked SpecialName, which is how the interfaces' properties bind to
 * them. Drawing happens once per draw phase against a display with a cancel tracker, and the layer
 * reports its supported phases, extent, spatial reference and legend groups.
 */
namespace ESRI.ArcGIS.CadastralUI;

using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.esriSystem;

/// <summary>
/// FCanCreate lets clients instantiate the coclass directly, and the Guid is its COM class ID, so
/// changing it breaks creation.
/// </summary>
[Guid("D3671194-6D0E-4ED9-AF00-2A7C397B438E")]
[ClassInterface(ClassInterfaceType.None)]
[ComImport]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
public class JoinedControlPointLayerClass : JoinedControlPointLayer, IJoinedControlPointLayer, ILayer, IGeoDataset, ILegendInfo {
    /// <summary>
    /// Name crosses the COM boundary as a BSTR in both the getter and the setter.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [return: MarshalAs(UnmanagedType.BStr)]
    public extern virtual string get_Name();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_Name([In] [MarshalAs(UnmanagedType.BStr)] string Name);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual bool get_Valid();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [return: MarshalAs(UnmanagedType.Interface)]
    public extern virtual IEnvelope get_AreaOfInterest();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual double get_MinimumScale();
    
    /// <summary>
    /// Scales are plain doubles, and nothing on this side checks a range or the ordering between
    /// minimum and maximum.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_MinimumScale([In] double MinScale);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual double get_MaximumScale();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_MaximumScale([In] double MaxScale);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual bool get_Visible();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_Visible([In] bool Visible);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual bool get_ShowTips();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_ShowTips([In] bool Show);
    
    /// <summary>
    /// The lookup takes an x, y position and a search tolerance and returns the tip as a BSTR, with
    /// units set by the native layer.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [return: MarshalAs(UnmanagedType.BStr)]
    public extern virtual string get_TipText([In] double x, [In] double y, [In] double Tolerance);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual bool get_Cached();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_Cached([In] bool Cached);
    
    /// <summary>
    /// This comes back as a plain int rather than an esriDrawPhase, so callers cast or mask it
    /// themselves.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual int get_SupportedDrawPhases();
    
    /// <summary>
    /// This setter sits apart from its getter further down, yet both still bind to the same
    /// interface property; the parameter name A_1 is as declared.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_SpatialReference([In] [MarshalAs(UnmanagedType.Interface)] ISpatialReference A_1);
    
    /// <summary>
    /// TrackCancel goes through to the native drawing code, so a long draw for the given phase can
    /// be interrupted there.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    public extern virtual void Draw([In] esriDrawPhase DrawPhase, [In] [MarshalAs(UnmanagedType.Interface)] IDisplay Display, [In] [MarshalAs(UnmanagedType.Interface)] ITrackCancel TrackCancel);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [return: MarshalAs(UnmanagedType.Interface)]
    public extern virtual ISpatialReference get_SpatialReference();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [return: MarshalAs(UnmanagedType.Interface)]
    public extern virtual IEnvelope get_Extent();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual int get_LegendGroupCount();
    
    /// <summary>
    /// Index is passed straight through and is not checked against get_LegendGroupCount on this
    /// side.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [return: MarshalAs(UnmanagedType.Interface)]
    public extern virtual ILegendGroup get_LegendGroup(int Index);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [return: MarshalAs(UnmanagedType.Interface)]
    public extern virtual ILegendItem get_LegendItem();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual bool get_SymbolsAreGraduated();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_SymbolsAreGraduated([In] bool SymbolsAreGraduated);
}
