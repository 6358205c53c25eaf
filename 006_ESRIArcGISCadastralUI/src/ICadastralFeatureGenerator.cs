/*
 * Declares a COM interface whose methods each take an ICadastralEditor first and return GeoSurvey
 * objects built from geodatabase inputs. These inputs are feature arrays, a feature cursor, rows,
 * an object ID or a fabric table enum. The editor is passed on every call rather than stored, so
 * the caller supplies it each time.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// IUnknown-based, so the six methods are bound by vtable position and must keep this order.
	/// </summary>
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("2059F70F-2A4E-4C00-9089-16E57DEC01BF")]
	public interface ICadastralFeatureGenerator
	{
		/// <summary>
		/// The polygon features arrive as an untyped esriSystem IArray, so nothing in the signature
		/// restricts what the array holds; the bool is passed through unchanged.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IEnumGSParcels CreateParcelsFromFeatures(
			[In, MarshalAs(UnmanagedType.Interface)] ICadastralEditor pCadastralEditor, 
			[In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IArray pPolygonFeatures,
			[In] bool preLoadLines);

		/// <summary>
		/// Takes a live IFeatureCursor, not an array.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IEnumGSControlPoints CreateControlPointsFromFeatures(
			[In, MarshalAs(UnmanagedType.Interface)] ICadastralEditor pCadastralEditor, 
			[In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IFeatureCursor pCPFeatures);

		/// <summary>
		/// Takes a single int object ID and returns one control point, unlike the
		/// enumerator-returning methods around it.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSControlPoint GetControlPointFeature(
			[In, MarshalAs(UnmanagedType.Interface)] ICadastralEditor pCadastralEditor,
			[In] int OID);

		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSPlan CreatePlanFromRow(
			[In, MarshalAs(UnmanagedType.Interface)] ICadastralEditor pCadastralEditor, 
			[In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IRow pPlanRow);

		/// <summary>
		/// The table is chosen by an esriCadastralFabricTable enum value, and the result comes back
		/// as IGSAttributes.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSAttributes CreateRowBuffer(
			[In, MarshalAs(UnmanagedType.Interface)] ICadastralEditor pCadastralEditor, 
			[In] ESRI.ArcGIS.GeoDatabaseExtensions.esriCadastralFabricTable eCadastralFabricTable);

		/// <summary>
		/// Like the parcel method, the input is an untyped IArray, but the result is an
		/// IEnumGSLinePoint enumerator.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IEnumGSLinePoint CreateLinePointsFromFeatures(
			[In, MarshalAs(UnmanagedType.Interface)] ICadastralEditor pCadastralEditor, 
			[In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.IArray pLinePoints);
	}
}
