/*
 * Exposes a COM coclass to .NET so that calls made through its editor page interfaces run in the
 * native object. Every method here is an extern stub with no managed body, so all behaviour and
 * state live in the COM implementation named by the class GUID.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Coclass wrapper class which implements ESRI.ArcGIS.CadastralUI.ILinesParcelPropPage.
	/// </summary>
	[ComImport]
	[Guid("CD0D8B72-7AC8-4B35-84C2-8A9A69566F8F")]
	[ClassInterface(ClassInterfaceType.None)]
	public class LinesParcelPropPageClass : LinesParcelPropPage, ICadastralEditorPage, ILinesParcelPropPage, ICadastralEditorPageUpdates
	{
		#region Declarations
		/// <summary>
		/// Under ComImport a method must be extern, and InternalCall makes the runtime dispatch the
		/// call through COM interop to the native object rather than run managed code.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void Refresh();
		
		/// <summary>
		/// The argument is marshaled as a raw IUnknown pointer, so any COM-visible object can be
		/// passed without a specific interface type.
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
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void SetActiveObject([MarshalAs(UnmanagedType.IUnknown)] [In] object pGSObject);
		
		#endregion
	}
}
