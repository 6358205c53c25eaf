/*
 * Declares a hidden COM interface whose three members set an origin point from an ID and X, Y
 * values, read back an int, and ask the unmanaged object to recalculate points.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("FD75C5AF-AC75-4EC1-8710-763C5F4D96FB")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IParcelConstruction2
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetOriginPoint([In] int PointID, [In] double X, [In] double Y);

		[MethodImpl(MethodImplOptions.InternalCall)]
		int GetOriginPoint();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void RecalculatePoints();
	}
}
