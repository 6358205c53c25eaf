/*
 * Declares a COM interface with a parameterless refresh call and a setter for a bool modified
 * flag.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.CadastralUI;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("CBE3B708-117A-4A77-A1B8-9474083F7256")]
	public interface ICadastralPacketManager
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PartialRefresh();
		
		/// <summary>
		/// Takes only the new flag value and returns nothing, so reading it back needs some other
		/// interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetPacketModified([In] bool vbModified);
	}
}
