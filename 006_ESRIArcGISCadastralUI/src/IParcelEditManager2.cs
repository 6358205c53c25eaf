/*
 * Declares a hidden COM interface with only a two-flag StopParcelEdit, sharing the name but not
 * the vtable of IParcelEditManager's version.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("F02118A9-FC9A-4BF0-88D3-AA231456B5E5")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FHidden)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IParcelEditManager2
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void StopParcelEdit([In] bool Save, [In] bool applyUI);
	}
}
