/*
 * Declares a COM interface that gathers point recalculation, row and column cursors, line access
 * by row, origin and end points, pasting, template assignment and planarizing on one unmanaged
 * object. Unlike IParcelConstruction3 it is not hidden, and several of that interface's methods
 * reappear with extra bool arguments. Methods and property accessors take vtable slots in
 * declaration order, so reordering either breaks calls.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.GeoDatabaseExtensions;
using ESRI.ArcGIS.GeoSurvey;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("3D07BD79-4320-465B-89C6-189AB6DEADA9")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IParcelConstruction4
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void RecalculatePoints();

		/// <summary>
		/// Write-only: there is no getter, so the current row cannot be read back through this
		/// interface.
		/// </summary>
		[DispId(1610678273)]
		int CurrentRow
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610678274)]
		int CurrentColumn
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[param: In]
			set;
		}

		[DispId(1610678275)]
		IParcelConstructionData ConstructionData
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		/// <summary>
		/// Takes an extra leading CommitTableToParcel flag compared with IParcelConstruction3's
		/// single-argument version.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void UpdateGridFromGSLines([In] bool CommitTableToParcel, [In] bool AddLinesFromSource);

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

		[DispId(1610678283)]
		IEditTemplate DefaultLineTemplate
		{
			[MethodImpl(MethodImplOptions.InternalCall)]
			[return: MarshalAs(UnmanagedType.Interface)]
			get;
		}

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetOriginPoint([In] int PointID, [In] double X, [In] double Y, [In] bool recalculate, [In] bool forceAssignment);

		/// <summary>
		/// PointID and X travel both ways through ref parameters and another double comes back as
		/// the return value, so callers must pass assigned variables.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		double GetOriginPoint([In] [Out] ref int PointID, [In] [Out] ref double X);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetEndPoint([In] int PointID, [In] double X, [In] double Y, [In] bool recalculate);

		[MethodImpl(MethodImplOptions.InternalCall)]
		double GetEndPoint([In] [Out] ref int PointID, [In] [Out] ref double X);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IEnumGSLines GetLines([In] bool ShowParentLines, [In] bool returnLineStringParts);

		/// <summary>
		/// Takes a tolerance, an int maxLines and an IArray of features; a failing HRESULT from the
		/// unmanaged side surfaces as an exception because the signature does not preserve it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PasteLines([In] esriPasteLineCoodinatesTypes coordinatesUsage, [In] bool showWarningUI, [In] int maxLines, [In] [MarshalAs(UnmanagedType.Interface)] IEditTemplate pLineTemplate, [In] [MarshalAs(UnmanagedType.Interface)] IArray pFeatures, [In] double pointTolerance);

		/// <summary>
		/// Unlike IParcelConstruction's two-argument InsertGridRow, this version also takes the
		/// enforeEmptyAsLast flag.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void InsertGridRow([In] int Row, [In] [MarshalAs(UnmanagedType.Interface)] IGSLine pLine, [In] bool enforeEmptyAsLast);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetLineTemplateToLines([In] [MarshalAs(UnmanagedType.Interface)] IEditTemplate pTemplate, [In] enumSLTOperations Operation);

		[MethodImpl(MethodImplOptions.InternalCall)]
		bool Planarize([In] double Tolerance);
	}
}
