/*
 * Declares a hidden IUnknown-based COM interface that repeats the three members of
 * IParcelConstruction2 in the same order. It adds members taking GeoSurvey lines, a Geometry
 * polyline and a Carto edit template. It does not inherit IParcelConstruction2, so callers reach
 * each set of members by casting the COM object to the interface they need.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.GeoSurvey;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("2964DA50-1661-4099-A09D-C6EF85DDEDD2")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	public interface IParcelConstruction3
	{
		/// <summary>
		/// These first three slots match IParcelConstruction2's layout, and the rest of the vtable
		/// follows them in declaration order.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetOriginPoint([In] int PointID, [In] double X, [In] double Y);

		[MethodImpl(MethodImplOptions.InternalCall)]
		int GetOriginPoint();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void RecalculatePoints();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void UpdateGridFromGSLines([In] bool AddLinesFromSource);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IPolyline GetLineGeometry([In] int Row);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void RecalculatePointsEx([In] bool MeasurementView);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SortLines();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void DeleteAllLines();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void ApplyScaleAndRotation([In] [MarshalAs(UnmanagedType.Interface)] IGSLine pGSLine, [In] bool forLinePersistance);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetLineTemplate([In] int Row, [In] [MarshalAs(UnmanagedType.Interface)] IEditTemplate pLineTemplate, [In] bool applyTemplate);
	}
}
