/*
 * Declares a COM interface, bound by its Guid, with two parameterless void methods whose work is
 * done entirely by the unmanaged object behind it.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("404F7A79-D940-4D56-BD00-21EEECA75C2A")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IParcelClosurePropPage
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void UpdatePointText();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void SaveToFile();
	}
}
