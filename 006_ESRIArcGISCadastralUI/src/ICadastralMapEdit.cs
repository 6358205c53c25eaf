/*
 * Declares a COM interface with paired start and stop calls for a map edit.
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
	[Guid("DB10C3E7-FFFC-4112-91B3-8F1557ECA220")]
	public interface ICadastralMapEdit
	{
		/// <summary>
		/// The name is marshalled as a BSTR. The edit source is an esriMapEditType enum, and the
		/// trailing bool is passed straight through.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void StartMapEdit([In] esriMapEditType mapEditSource, [In] [MarshalAs(UnmanagedType.BStr)] string Name, [In] bool renderEditParcelsInForeground);
		
		/// <summary>
		/// Takes only a bool, so the object must hold whatever state the start call set up.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void StopMapEdit([In] bool Save);
	}
}
