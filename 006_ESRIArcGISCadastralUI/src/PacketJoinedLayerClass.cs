/*
 * Wraps a creatable COM layer so .NET callers can use it through the layer, geodataset, legend and
 * identify interfaces it implements. Each member is an extern stub, so property reads and writes,
 * drawing and identify calls are all dispatched to the native object. That object holds all state,
 * such as the name, the scale range, visibility and caching. ClassInterfaceType.None means no
 * class interface is generated, so COM clients reach these members only through those interfaces.
 */
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Coclass wrapper class which implements IPacketJoinedLayer.
	/// </summary>
	[ComImport]
	[Guid("478985BB-9931-4928-B1ED-79C0BC33D9FF")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class PacketJoinedLayerClass : PacketJoinedLayer, IPacketJoinedLayer, ILayer, IGeoDataset, ILegendInfo, IIdentify
	{
		#region Declarations
		/// <summary>
		/// SpecialName marks the get_ and set_ pairs as property accessors. The returned COM BSTR
		/// is converted to a managed string by the marshaler.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern String get_Name();
		
		/// <summary>
		/// The string is marshaled out as a BSTR. The In flag means nothing is copied back to the
		/// caller after the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_Name([MarshalAs(UnmanagedType.BStr)] [In] String Name);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern bool get_Valid();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern IEnvelope get_AreaOfInterest();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern double get_MinimumScale();
		
		/// <summary>
		/// This wrapper does no range check. Any double, including zero or a minimum above the
		/// maximum, reaches native code unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_MinimumScale([In] double MinScale);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern double get_MaximumScale();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_MaximumScale([In] double MaxScale);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern bool get_Visible();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_Visible([In] bool Visible);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern bool get_ShowTips();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_ShowTips([In] bool Show);
		
		/// <summary>
		/// This accessor takes a location and a tolerance as doubles, so C# callers invoke it as a
		/// method rather than as a plain property.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.BStr)]
		public virtual extern string get_TipText([In] double x, [In] double y, [In] double Tolerance);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern bool get_Cached();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_Cached([In] bool Cached);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern int get_SupportedDrawPhases();
		
		/// <summary>
		/// This setter is declared apart from its getter, which appears further down with the
		/// geodataset members. The parameter keeps the name A_1.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_SpatialReference([In] [MarshalAs(UnmanagedType.Interface)] ISpatialReference A_1);
		
		/// <summary>
		/// The display and the cancel tracker are passed as COM interface pointers for the native
		/// object to use during the given draw phase.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Draw([In] esriDrawPhase DrawPhase, [In] [MarshalAs(UnmanagedType.Interface)] IDisplay Display, [In] [MarshalAs(UnmanagedType.Interface)] ITrackCancel TrackCancel);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ISpatialReference get_SpatialReference();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern IEnvelope get_Extent();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern int get_LegendGroupCount();
		
		/// <summary>
		/// The index is passed unchecked to native code. If the native call returns a failing
		/// HRESULT for a bad index, interop raises it as a COMException.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ILegendGroup get_LegendGroup(int Index);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern ILegendItem get_LegendItem();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern bool get_SymbolsAreGraduated();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		public virtual extern void set_SymbolsAreGraduated([In] bool SymbolsAreGraduated);
		
		/// <summary>
		/// The geometry goes in as an interface pointer, and the resulting IArray comes back as a
		/// COM interface. Callers must cast its elements to the types they expect.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public virtual extern IArray Identify([In] [MarshalAs(UnmanagedType.Interface)] IGeometry pGeom);
		
		#endregion
	}
}
