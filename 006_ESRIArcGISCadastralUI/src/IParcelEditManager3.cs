/*
 * Declares a COM interface that starts a paste edit from an IGSPlan with coordinate usage,
 * template, warning and tolerance settings, and stops it with the same two flags as
 * IParcelEditManager2.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.GeoSurvey;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("0CACFFC8-93FA-47BC-980B-1DBD7F42DCCB")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IParcelEditManager3
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void StartConstructionPasteEdit([In] [MarshalAs(UnmanagedType.Interface)] IGSPlan pPlan, [In] esriPasteLineCoodinatesTypes pasteCoordinatesUsage, [In] bool applyLineTemplate, [In] bool showWarnings, [In] double pasteTolerance);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void StopParcelEdit([In] bool Save, [In] bool applyUI);
	}
}
