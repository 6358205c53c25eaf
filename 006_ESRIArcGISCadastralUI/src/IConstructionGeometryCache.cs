/*
 * Declares a COM interface whose one method, taking no arguments and returning nothing, clears the
 * cache.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	[Guid("A08A3C76-CB23-4B78-B681-784058C994A3")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IConstructionGeometryCache
	{
		void ClearCache();
	}
}
