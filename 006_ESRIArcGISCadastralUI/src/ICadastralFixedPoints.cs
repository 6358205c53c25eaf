/*
 * Declares a COM interface that sets, reads and clears a bool flag keyed by an int Id.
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
	[Guid("51D088F3-6E7E-4C1A-82F2-81BB91F3A0A5")]
	public interface ICadastralFixedPoints
	{
		/// <summary>
		/// The @ prefix lets the C# keyword fixed be used as the parameter name; COM sees only the
		/// position, not the name.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetFixedPoint([In] int Id, [In] bool @fixed);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		bool GetFixedPoint([In] int Id);
		
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ClearFixedPoints();
	}
}
