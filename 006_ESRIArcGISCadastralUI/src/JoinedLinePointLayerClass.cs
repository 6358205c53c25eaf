/*
 * Wraps a creatable COM map layer of joined line points. It has exactly the members, order and
 * marshalling of JoinedControlPointLayerClass and differs only in its class ID and its own layer
 * interface. Each call is an extern that the runtime forwards to the native object, so the class
 * holds no state and every property is a SpecialName get_ and set_ pair bound through ILayer,
 * IGeoDataset or ILegendInfo. Callers draw it per phase, query extent and spatial reference, and
 * read its legend groups the same way as the control point layer.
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
/// The Guid is the COM class ID used for creation, and FCanCreate marks the coclass as directly
/// creatable.
/// </summary>
[Guid("28C4E457-F49D-4B63-9591-235F496E7BC6")]
[TypeLibType(TypeLibTypeFlags.FCanCreate)]
[ClassInterface(ClassInterfaceType.None)]
[ComImport]
public class JoinedLinePointLayerClass : JoinedLinePointLayer, IJoinedLinePointLayer, ILayer, IGeoDataset, ILegendInfo {
    /// <summary>
    /// The name travels as a BSTR, so a managed string is converted on every get and set.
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
    /// No check ties this value to the maximum scale; any double is handed to the native layer as
    /// is.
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
    
    /// <summary>
    /// In COM interop a bool marshals as a VARIANT_BOOL by default, which is what the native
    /// visibility accessors receive.
    /// </summary>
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
    /// The x, y position and tolerance are passed unchanged, and the returned tip arrives as a
    /// BSTR.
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
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual int get_SupportedDrawPhases();
    
    /// <summary>
    /// A_1 is the declared parameter name; the matching getter appears later but serves the same
    /// property.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_SpatialReference([In] [MarshalAs(UnmanagedType.Interface)] ISpatialReference A_1);
    
    /// <summary>
    /// DrawPhase selects which pass is drawn, and TrackCancel lets the native code stop part way
    /// through.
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
    /// The index is forwarded without a bounds check against get_LegendGroupCount.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [return: MarshalAs(UnmanagedType.Interface)]
    public extern virtual ILegendGroup get_LegendGroup(int Index);
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    [return: MarshalAs(UnmanagedType.Interface)]
    public extern virtual ILegendItem get_LegendItem();
    
    /// <summary>
    /// Graduated-symbol state is kept on the native object; this getter and its setter only forward
    /// the flag.
    /// </summary>
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual bool get_SymbolsAreGraduated();
    
    [MethodImpl(MethodImplOptions.InternalCall)]
    [SpecialName]
    public extern virtual void set_SymbolsAreGraduated([In] bool SymbolsAreGraduated);
}
