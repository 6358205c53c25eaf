/*
 * Declares a one-method COM interface that takes an edit source enum and an ICadastralFabric,
 * returns an IEnumGSParcels, and also hands back a string through a by-reference BSTR parameter.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.Geometry;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.GeoSurvey;
using ESRI.ArcGIS.GeoDatabaseExtensions;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("FA0E311E-0358-457C-910D-CC67182DCDD4")]
	public interface ICadastralMapEdit2
	{
		/// <summary>
		/// [In, Out] ref string sends the caller's string in as a BSTR and replaces the variable
		/// with whatever BSTR comes back, so the caller must pass an assigned variable and read it
		/// after the call.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IEnumGSParcels CreateMapEditJob(
			[In] esriMapEditType mapEditSource, 
			[In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoDatabaseExtensions.ICadastralFabric pCF,
			[In, MarshalAs(UnmanagedType.BStr), Out] ref string pEditJob);
	}
}
