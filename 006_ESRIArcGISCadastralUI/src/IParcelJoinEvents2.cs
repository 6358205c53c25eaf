/*
 * Declares a second COM event interface with two parameterless notifications and two that receive
 * an int marshaled as an HRESULT, so a status code arrives as a value rather than a thrown
 * exception.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("0F65367B-A389-46B2-9E05-6E1AEA5223A8")]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	public interface IParcelJoinEvents2
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnJoinLinkAdded();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnJoin();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnStartJoining([In] [MarshalAs(UnmanagedType.Error)] int hResStartJoin);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnEndJoining([In] [MarshalAs(UnmanagedType.Error)] int hResStopJoin);
	}
}
