/*
 * Declares a COM interface combining a read-write ILongArray property with a query that returns
 * the ILayer for a given IGSParcel and a bool validity check.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.CadastralUI;
using ESRI.ArcGIS.GeoSurvey;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.esriSystem;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("0C230057-8E47-4E07-8B13-35F4558A4552")]
	public interface ICadastralSelection3
	{
		/// <summary>
		/// The DispId serves late-bound callers only; early-bound access goes through the get and
		/// set vtable slots, which must stay in this order.
		/// </summary>
		[DispId(0x60020000)]
		ILongArray PointSelection
		{
			[return: MarshalAs(UnmanagedType.Interface)]
			[MethodImpl(MethodImplOptions.InternalCall)]
			get;
			// The setter takes the array as an interface pointer, so the COM object receives a
			// reference to the caller's ILongArray, not a managed copy.
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			[param: MarshalAs(UnmanagedType.Interface)]
			set;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.Carto.ILayer GetSelectedParcelLayer([In, MarshalAs(UnmanagedType.Interface)] IGSParcel pParcel);
		
		/// <summary>
		/// Takes no arguments and returns a bool.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool InvalidSelection();
	}
}
