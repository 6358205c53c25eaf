/*
 * Declares a one-method COM interface that turns a geodatabase IRow into an IGSPoint for a given
 * ICadastralEditor.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("7D1F2890-3F97-49A2-AD88-2117D4A5F4AF")]
	public interface ICadastralFeatureGenerator2
	{
		/// <summary>
		/// Mirrors CreatePlanFromRow in ICadastralFeatureGenerator but returns IGSPoint; it lives
		/// on its own interface with its own Guid.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		ESRI.ArcGIS.GeoSurvey.IGSPoint CreatePointFromRow(
			[In, MarshalAs(UnmanagedType.Interface)] ICadastralEditor pCadastralEditor, 
			[In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IRow pPointRow);
	}
}
