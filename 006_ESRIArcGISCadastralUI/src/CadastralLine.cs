/*
 * Declares two COM interop interfaces whose calls return ILongArray results for a pair of int
 * arguments, with the first also exposing a read-only array property and a method that takes an
 * IGSPoint and a tolerance. Each member is InternalCall, so the runtime forwards the call to the
 * COM object and no managed body runs.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// ComImport plus this Guid binds the interface to an existing COM interface ID. Because it is
	/// IUnknown-based, calls go by vtable slot, so members must keep their declared order and
	/// signatures or calls land on the wrong method.
	/// </summary>
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("187FE5B9-EC56-4336-BD08-D1555F065A80")]
	public interface ICadastralLinePoints2Ex
	{
		/// <summary>
		/// The DispId matters only to late-bound callers; early-bound calls reach the getter
		/// through its vtable slot.
		/// </summary>
		[DispId(0x60020000)]
		ESRI.ArcGIS.esriSystem.ILongArray LinePoints
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.esriSystem.ILongArray FindLinePoints([In] int from, [In] int to);

		/// <summary>
		/// Returns void; the point crosses as a COM interface pointer and the tolerance as a plain
		/// double.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void CreateLinePoint([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoSurvey.IGSPoint pPoint, [In] double Tolerance);
	}

	/// <summary>
	/// FHidden only hides the interface in type-library browsers and does not change binding. Its
	/// FindLinePoints has the same signature as the one above but occupies this interface's own
	/// vtable.
	/// </summary>
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("7DD60766-0607-469F-B124-32C9521985C8")]
	public interface ICadastralLinePointsEx
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.esriSystem.ILongArray FindLinePoints([In] int from, [In] int to);
	}
}
