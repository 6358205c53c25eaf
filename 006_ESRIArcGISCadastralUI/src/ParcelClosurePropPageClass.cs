/*
 * Exposes a COM coclass for a property page, forwarding every call on the shared editor page
 * interface and on its own interface to native code. Unlike the lines page, it is not marked
 * FCanCreate and has no SetActiveObject. It adds two methods that take no arguments and return
 * nothing.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Coclass wrapper class which implements ESRI.ArcGIS.CadastralUI.IParcelClosurePropPage.
	/// </summary>
	[ComImport]
	[Guid("9EE50826-C70F-4142-8C2C-B2B7E28BB0D9")]
	[ClassInterface(ClassInterfaceType.None)]
	public class ParcelClosurePropPageClass : ParcelClosurePropPage, ICadastralEditorPage, IParcelClosurePropPage
	{	
		#region ESRI.ArcGIS.CadastralUI.IParcelClosurePropPage Members
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Refresh();
		
		/// <summary>
		/// As on the lines page, the argument is marshaled as a raw IUnknown pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SetObject([MarshalAs(UnmanagedType.IUnknown)] [In] object pUnk);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool QueryObject([MarshalAs(UnmanagedType.IUnknown)] [In] object pUnk);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void OnApply();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void OnSetActive();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Clear();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern bool DoesApply();
		
		/// <summary>
		/// Like the other members, this is an extern stub, so any output it produces comes only
		/// from the native object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void UpdatePointText();
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SaveToFile();
		#endregion
	}
}
