/*
 * Declares a COM interface for driving control points from .NET: window display, paired start and
 * stop calls for adding and editing, and per-point calls keyed by an integer ID.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System.Runtime.InteropServices;

	/// <summary>
	/// Because this is an IUnknown interface, calls go by vtable slot, so member order here must
	/// match the native interface.
	/// </summary>
	[Guid("55DF4D71-CAFC-4058-ABC4-5CA33B904D7B")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IControlPointsManager
	{
		void ShowWindow([In] bool Show);

		void StartAddControlPoint();

		void StopAddControlPoint();

		void LoadSelectedPointInfo([In] int ptID, [In] double ptX, [In] double ptY, [In] double ptZ);

		void StartEditControlPoint();

		void StopEditControlPoint();

		void Refresh([In] bool dlgOnly);

		void SelectControlPointsTool();

		void AddControlPoint([In] int ptID, [In] double X, [In] double Y, [In] double Z, [In] bool vbActive, [MarshalAs(UnmanagedType.BStr), In] string Name);

		void DeleteControlPoint([In] int ptID);
	}
}
