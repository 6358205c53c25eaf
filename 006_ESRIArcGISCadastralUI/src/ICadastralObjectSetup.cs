/*
 * Declares a COM interface whose three methods all operate on an IGSAttributes object. Two modify
 * it and return void; the third looks up a geodatabase IField by name.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.CadastralUI;
using ESRI.ArcGIS.GeoSurvey;
using ESRI.ArcGIS.Geodatabase;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("E1F812A1-51A1-4321-9567-6E34D94A7283")]
	public interface ICadastralObjectSetup
	{
		/// <summary>
		/// Returns void, so any additions show up on the passed IGSAttributes object rather than in
		/// a result.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void AddExtendedAttributes([In, MarshalAs(UnmanagedType.Interface)] IGSAttributes pGSAttributes);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetDefaultValues([In, MarshalAs(UnmanagedType.Interface)] IGSAttributes pGSAttributes);

		/// <summary>
		/// The field name is marshalled as a BSTR, and the result is an IField interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IField GetAttributeField(
			[In, MarshalAs(UnmanagedType.Interface)] IGSAttributes pGSAttributes, 
			[In, MarshalAs(UnmanagedType.BStr)] string fieldName);
	}
}
