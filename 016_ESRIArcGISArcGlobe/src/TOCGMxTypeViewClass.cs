/*
 * Wraps an existing COM class for .NET. The Guid and ComImport attributes bind it, and FCanCreate
 * allows creation with new. It has the same extern, runtime-forwarded contents-view members as the
 * legend selection view. In addition, the class is declared as an event source for active-view
 * events and implements the property-sheet events interface. No logic lives here: each call,
 * property access and event hookup passes through to the COM object, with the MarshalAs attributes
 * controlling how values cross.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcGlobe
{
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[Guid("3B7514A2-2844-48E8-9CAE-49B4DE73471C")]
	[ClassInterface(ClassInterfaceType.None)]
	[ComSourceInterfaces("ESRI.ArcGIS.Carto.IActiveViewEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ComImport]
	public class TOCGMxTypeViewClass : TOCGMxTypeView,
		ESRI.ArcGIS.ArcMapUI.IContentsView2,
		ESRI.ArcGIS.ArcGlobe.IActiveViewEvents_Event,
		ESRI.ArcGIS.SystemUI.IComPropertySheetEvents
	{
		public virtual extern string Name
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.BStr)]
			get;
		}

		public virtual extern int hWnd
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: ComAliasName("stdole.OLE_HANDLE")]
			get;
		}

		/// <summary>
		/// Takes the parent window handle and an IMxDocument. BasicActivate takes an IDocument
		/// instead.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Activate([In] [ComAliasName("stdole.OLE_HANDLE")] int parentHWnd, [In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.ArcMapUI.IMxDocument Document);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Deactivate();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Refresh([In] [MarshalAs(UnmanagedType.Struct)] object item);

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

		/// <summary>
		/// Item values cross as VARIANTs, so any COM-representable value can be passed.
		/// </summary>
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
		/// This property is write-only; there is no getter to read its state.
		/// </summary>
		public virtual extern bool ProcessEvents
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void BasicActivate([In] [ComAliasName("stdole.OLE_HANDLE")] int parentHWnd, [In] [MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Framework.IDocument Document);

		/// <summary>
		/// The only member that is not from IContentsView2. It belongs to IComPropertySheetEvents,
		/// and like the rest it is forwarded directly to the COM object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void OnApply();
	}
}
