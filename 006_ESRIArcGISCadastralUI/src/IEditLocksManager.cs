/*
 * Declares a COM interface for requesting locks on a set of parcel IDs.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System;
	using System.Runtime.InteropServices;

	[Guid("B2269857-D1B2-46F5-AB35-64F2870A8840")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IEditLocksManager
	{
		/// <summary>
		/// The result array is passed by ref, so the callee can swap in a different array object,
		/// and the caller then sees it.
		/// </summary>
		void AcquireLocks([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.ILongArray ParcelLockIDs, [In] bool allLocksRequired, [In, Out, MarshalAs(UnmanagedType.Interface)] ref ESRI.ArcGIS.esriSystem.ILongArray ppLockedParcelIDs);
	}
}
