/*
 * Wraps an existing COM class for .NET. ComImport and Guid bind the class to that COM class, and
 * FCanCreate lets code create it with new. Every member is extern with InternalCall, so nothing is
 * computed here: the runtime forwards each call through the COM interface that declares it. The
 * MarshalAs attributes set how each value crosses the boundary: names as BSTR, items as VARIANT,
 * documents as interface pointers.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcGlobe
{
	/// <summary>
	/// With ClassInterfaceType.None no class interface is generated, so callers reach these members
	/// through the implemented interfaces.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[Guid("64234B91-ABDE-4738-919D-6A4252F66AF0")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComImport]
	public class TOCGMxLegendSelectionViewClass : TOCGMxLegendSelectionView,
		ESRI.ArcGIS.ArcMapUI.IContentsView2
	{
		public virtual extern string Name
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		/// <summary>
		/// The window handle comes back as an int tagged OLE_HANDLE, which is a 32-bit value.
		/// </summary>
		public virtual extern int hWnd
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: ComAliasName("stdole.OLE_HANDLE")]
			get;
		}

		/// <summary>
		/// Takes the specific IMxDocument, while BasicActivate below takes the more general
		/// IDocument.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Activate([In] [ComAliasName("stdole.OLE_HANDLE")] int parentHWnd, [In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.ArcMapUI.IMxDocument Document);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Deactivate();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Refresh([In] [MarshalAs(UnmanagedType.Struct)] object item);

		/// <summary>
		/// Marshalled as a VARIANT, so any COM-representable value can be stored or read.
		/// AddToSelectedItems and RemoveFromSelectedItems pass items the same way.
		/// </summary>
		public virtual extern object SelectedItem
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Struct)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Struct)]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void AddToSelectedItems([In] [MarshalAs(UnmanagedType.Struct)] object item);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void RemoveFromSelectedItems([In] [MarshalAs(UnmanagedType.Struct)] object item);

		public virtual extern object ContextItem
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Struct)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Struct)]
			set;
		}

		public virtual extern bool ShowLines
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		public virtual extern bool Visible
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		/// <summary>
		/// This property has only a setter, so its current value cannot be read back from .NET.
		/// </summary>
		public virtual extern bool ProcessEvents
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void BasicActivate([In] [ComAliasName("stdole.OLE_HANDLE")] int parentHWnd, [In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Framework.IDocument Document);
	}
}
