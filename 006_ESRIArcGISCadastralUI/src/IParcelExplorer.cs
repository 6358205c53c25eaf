/*
 * Declares a COM interface that refreshes, with or without the map, redraws, shows or hides, and
 * adds or removes GeoSurvey parcels and plans on its unmanaged object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.GeoSurvey;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("ADCAC3B6-BDFD-48FC-9574-1832AB575693")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IParcelExplorer
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Refresh([In] bool refreshMap);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Redraw();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void Show([In] bool Show);

		/// <summary>
		/// Parcels and plans are passed as COM interface pointers; no removal call for plans is
		/// declared here, only AddPlan.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void DeleteParcel([In] [MarshalAs(UnmanagedType.Interface)] IGSParcel pGSParcel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddParcel([In] [MarshalAs(UnmanagedType.Interface)] IGSParcel pGSParcel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddPlan([In] [MarshalAs(UnmanagedType.Interface)] IGSPlan pGSPlan);
	}
}
