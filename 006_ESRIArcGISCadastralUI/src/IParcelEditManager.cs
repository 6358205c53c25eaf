/*
 * Declares a COM interface to refresh, start an edit for a given mode on an object passed as a raw
 * IUnknown, so any COM object is accepted there, and stop it with a save flag.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[Guid("657066AA-D773-4829-BFB2-4548B419A34C")]
	public interface IParcelEditManager
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void Refresh();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void StartParcelEdit([In] esriParcelEditMode eParcelPPType, [In] [MarshalAs(UnmanagedType.IUnknown)] object pPlanOrParcel);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void StopParcelEdit([In] bool Save);
	}
}
