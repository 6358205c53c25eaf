/*
 * Declares COM interop contracts for document event callbacks. There is a dispatch interface with
 * fixed DispIds 1 to 6 and an IUnknown-based interface with the same members except VBAReset. Each
 * of the eleven callbacks, six dispatch and five vtable, has a delegate with a matching signature.
 */
using System;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcCatalog
{
	#region Interfaces

	/// <summary>
	/// ComImport binds this type to an existing COM interface through this GUID, so the GUID must
	/// stay unchanged.
	/// </summary>
	[Guid("9D0DD4E7-62E7-11D2-8D47-080009EE4E51")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDispatchable)]
	[ComImport]
	public interface IGxDocumentEventsDisp
	{
		/// <summary>
		/// Dispatch calls are matched by DispId, not by member order, so these numbers must match
		/// the COM type.
		/// </summary>
		[DispId(1)]
		void ActiveViewChanged();

		[DispId(2)]
		bool OnContextMenu([In] int x, [In] int y);

		[DispId(3)]
		void NewDocument();

		[DispId(4)]
		void OpenDocument();

		[DispId(5)]
		void CloseDocument();

		[DispId(6)]
		void VBAReset();
	}

	[Guid("C7A4B69C-62E7-11D2-8D47-080009EE4E51")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[ComImport]
	public interface IGxDocumentEvents
	{
		/// <summary>
		/// Calls through an IUnknown interface use vtable slots, so reordering these members would
		/// misroute calls.
		/// </summary>
		void ActiveViewChanged();

		bool OnContextMenu([In] int x, [In] int y);

		void NewDocument();

		void OpenDocument();

		void CloseDocument();
	}

	#endregion

	#region Delegates

	[ComVisible(false)]
	public delegate void IGxDocumentEventsDisp_ActiveViewChangedEventHandler();

	[ComVisible(false)]
	public delegate bool IGxDocumentEventsDisp_OnContextMenuEventHandler([In] int x, [In] int y);

	[ComVisible(false)]
	public delegate void IGxDocumentEventsDisp_NewDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGxDocumentEventsDisp_OpenDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGxDocumentEventsDisp_CloseDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGxDocumentEventsDisp_VBAResetEventHandler();

	[ComVisible(false)]
	public delegate void IGxDocumentEvents_ActiveViewChangedEventHandler();

	[ComVisible(false)]
	public delegate bool IGxDocumentEvents_OnContextMenuEventHandler([In] int x, [In] int y);

	[ComVisible(false)]
	public delegate void IGxDocumentEvents_NewDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGxDocumentEvents_OpenDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGxDocumentEvents_CloseDocumentEventHandler();

	#endregion
}
