/*
 * Declares a COM interface with one parameterless void method, ClearCache.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("51055A81-914F-4E53-8BE8-3A4DAAA61056")]
	public interface ICadastralGeometryCache
	{
		/// <summary>
		/// Takes no arguments and returns nothing, so any effect happens inside the COM object.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ClearCache();
	}
}
