/*
 * Declares a COM interface exposing one bool query keyed by an int point ID.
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
	[Guid("38BFE8F8-978F-44EA-B070-224091EF71B5")]
	public interface ICadastralLineStrings
	{
		/// <summary>
		/// SpecialName with the get_ prefix marks this as the getter of a parameterized property,
		/// which C# cannot declare directly, so callers invoke get_InternalPoint(id).
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[SpecialName]
		bool get_InternalPoint([In] int PointID);
	}
}
