/*
 * Declares a COM event interface with two parameterless notifications, each mirrored by a delegate
 * type in this namespace.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("B85E6977-B344-4223-915C-425929665B10")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IParcelJoinEvents
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnJoinLinkRemoved();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnAutoJoin();
	}
}
