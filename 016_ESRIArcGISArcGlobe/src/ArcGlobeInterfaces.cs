/*
 * Declares the managed side of the globe document's COM event source in two forms: a dispatch
 * interface whose methods are reached by DispId, and an IUnknown interface whose methods are
 * reached by slot order. Each form has an _Event interface and one delegate per event. The _Event
 * interface's ComEventInterface attribute names the source and the provider type the runtime uses
 * when a .NET subscriber adds a handler. The sink helpers implement the source interfaces and pass
 * every callback on to a public delegate field. The two contents-view coclass interfaces only bind
 * names to classes and add no members.
 */
using System;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ArcGlobe
{
	#region Coclass interfaces

	/// <summary>
	/// The CoClass attribute lets code write new TOCGMxLegendSelectionView() and get a
	/// TOCGMxLegendSelectionViewClass instance; the interface adds nothing to IContentsView2.
	/// </summary>
	[CoClass(typeof(TOCGMxLegendSelectionViewClass))]
	public interface TOCGMxLegendSelectionView : ESRI.ArcGIS.ArcMapUI.IContentsView2
	{
	}

	/// <summary>
	/// The same binding for the type view class, again with no members beyond IContentsView2.
	/// </summary>
	[CoClass(typeof(TOCGMxTypeViewClass))]
	public interface TOCGMxTypeView : ESRI.ArcGIS.ArcMapUI.IContentsView2
	{
	}

	#endregion

	#region Source interfaces

	/// <summary>
	/// Dispatch form of the globe document's events; it carries VBAReset, which the vtable form
	/// lacks.
	/// </summary>
	[Guid("B461CDD2-216D-11D6-B2B3-00508BCDDE28")]
	[InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDispatchable)]
	[ComImport]
	public interface IGMxDocumentEventsDisp
	{
		/// <summary>
		/// Dispatch callers reach each method by its DispId, so the numbers 1 to 6 must keep their
		/// pairing with these names.
		/// </summary>
		[DispId(1)]
		bool OnContextMenu([In] int x, [In] int y);

		[DispId(2)]
		void NewDocument();

		[DispId(3)]
		void OpenDocument();

		[DispId(4)]
		bool BeforeCloseDocument();

		[DispId(5)]
		void CloseDocument();

		/// <summary>
		/// DispId 6 has no counterpart in the vtable form, which has only five methods.
		/// </summary>
		[DispId(6)]
		void VBAReset();
	}

	/// <summary>
	/// IUnknown-based form: COM calls these slots by position, so member order must not change.
	/// </summary>
	[Guid("B461CDD5-216D-11D6-B2B3-00508BCDDE28")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[ComImport]
	public interface IGMxDocumentEvents
	{
		/// <summary>
		/// This is the first slot after IUnknown's three; inserting a member above it would shift
		/// every later call.
		/// </summary>
		bool OnContextMenu([In] int x, [In] int y);

		void NewDocument();

		void OpenDocument();

		bool BeforeCloseDocument();

		void CloseDocument();
	}

	#endregion

	#region Event interfaces

	/// <summary>
	/// Each event here mirrors the IGMxDocumentEventsDisp method of the same name and uses the Disp
	/// delegate with the matching signature.
	/// </summary>
	[ComEventInterface(typeof(IGMxDocumentEventsDisp), typeof(IGMxDocumentEventsDisp_EventProvider))]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComVisible(false)]
	public interface IGMxDocumentEventsDisp_Event
	{
		event IGMxDocumentEventsDisp_OnContextMenuEventHandler OnContextMenu;
		event IGMxDocumentEventsDisp_NewDocumentEventHandler NewDocument;
		event IGMxDocumentEventsDisp_OpenDocumentEventHandler OpenDocument;
		event IGMxDocumentEventsDisp_BeforeCloseDocumentEventHandler BeforeCloseDocument;
		event IGMxDocumentEventsDisp_CloseDocumentEventHandler CloseDocument;
		event IGMxDocumentEventsDisp_VBAResetEventHandler VBAReset;
	}

	/// <summary>
	/// The vtable counterpart. Its subscriptions go through IGMxDocumentEvents_EventProvider, and
	/// it has no VBAReset to subscribe to.
	/// </summary>
	[ComEventInterface(typeof(IGMxDocumentEvents), typeof(IGMxDocumentEvents_EventProvider))]
	[TypeLibType(TypeLibTypeFlags.FHidden)]
	[ComVisible(false)]
	public interface IGMxDocumentEvents_Event
	{
		event IGMxDocumentEvents_OnContextMenuEventHandler OnContextMenu;
		event IGMxDocumentEvents_NewDocumentEventHandler NewDocument;
		event IGMxDocumentEvents_OpenDocumentEventHandler OpenDocument;
		event IGMxDocumentEvents_BeforeCloseDocumentEventHandler BeforeCloseDocument;
		event IGMxDocumentEvents_CloseDocumentEventHandler CloseDocument;
	}

	/// <summary>
	/// The type view lists it for the active view events it sources; it declares no events here.
	/// </summary>
	[ComVisible(false)]
	public interface IActiveViewEvents_Event
	{
	}

	#endregion

	#region Delegates

	/// <summary>
	/// x and y are the click position; the returned bool is handed back to the raising document.
	/// </summary>
	[ComVisible(false)]
	public delegate bool IGMxDocumentEventsDisp_OnContextMenuEventHandler([In] int x, [In] int y);

	[ComVisible(false)]
	public delegate void IGMxDocumentEventsDisp_NewDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGMxDocumentEventsDisp_OpenDocumentEventHandler();

	/// <summary>
	/// The bool this returns is what the sink hands back as BeforeCloseDocument's answer.
	/// </summary>
	[ComVisible(false)]
	public delegate bool IGMxDocumentEventsDisp_BeforeCloseDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGMxDocumentEventsDisp_CloseDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGMxDocumentEventsDisp_VBAResetEventHandler();

	/// <summary>
	/// The vtable delegates repeat the Disp ones signature for signature, but they are distinct
	/// types, so a delegate instance of one is not accepted by the other form's events.
	/// </summary>
	[ComVisible(false)]
	public delegate bool IGMxDocumentEvents_OnContextMenuEventHandler([In] int x, [In] int y);

	[ComVisible(false)]
	public delegate void IGMxDocumentEvents_NewDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGMxDocumentEvents_OpenDocumentEventHandler();

	[ComVisible(false)]
	public delegate bool IGMxDocumentEvents_BeforeCloseDocumentEventHandler();

	[ComVisible(false)]
	public delegate void IGMxDocumentEvents_CloseDocumentEventHandler();

	#endregion

	#region Sink helpers

	/// <summary>
	/// Advised by IGMxDocumentEventsDisp_EventProvider, one per added handler; forwards each
	/// callback to its delegate field, and a null field makes that event a no-op.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed class IGMxDocumentEventsDisp_SinkHelper : IGMxDocumentEventsDisp
	{
		/// <summary>
		/// Public so the provider can set and clear each delegate directly; nothing in this class
		/// assigns them.
		/// </summary>
		public IGMxDocumentEventsDisp_OnContextMenuEventHandler m_OnContextMenuDelegate;
		public IGMxDocumentEventsDisp_NewDocumentEventHandler m_NewDocumentDelegate;
		public IGMxDocumentEventsDisp_OpenDocumentEventHandler m_OpenDocumentDelegate;
		public IGMxDocumentEventsDisp_BeforeCloseDocumentEventHandler m_BeforeCloseDocumentDelegate;
		public IGMxDocumentEventsDisp_CloseDocumentEventHandler m_CloseDocumentDelegate;
		public IGMxDocumentEventsDisp_VBAResetEventHandler m_VBAResetDelegate;
		/// <summary>
		/// Plays the same role as the cookie that ReleaseEventSinks in the CartoUI provider passes
		/// to Unadvise; the constructor starts it at 0.
		/// </summary>
		public int m_dwCookie;

		/// <summary>
		/// The delegate's result goes back to the caller; with no delegate the answer is false.
		/// </summary>
		public bool OnContextMenu(int x, int y)
		{
			// If the field holds a combined delegate, C# returns only the last handler's result,
			// so handlers answering true and then false yield false.
			if (m_OnContextMenuDelegate != null) return m_OnContextMenuDelegate(x, y);
			return false;
		}
		public void NewDocument()
		{
			if (m_NewDocumentDelegate != null)
				m_NewDocumentDelegate();
		}
		public void OpenDocument()
		{
			if (m_OpenDocumentDelegate != null)
				m_OpenDocumentDelegate();
		}
		/// <summary>
		/// With no subscriber this also answers false, so the document cannot tell an unhandled
		/// close from a handler that said false.
		/// </summary>
		public bool BeforeCloseDocument()
		{
			if (m_BeforeCloseDocumentDelegate != null) return m_BeforeCloseDocumentDelegate();
			return false;
		}
		public void CloseDocument()
		{
			if (m_CloseDocumentDelegate != null)
				m_CloseDocumentDelegate();
		}
		/// <summary>
		/// Only the dispatch sink has this method, matching DispId 6.
		/// </summary>
		public void VBAReset()
		{
			if (m_VBAResetDelegate != null)
				m_VBAResetDelegate();
		}

		/// <summary>
		/// Being internal, the sink can only be created by code in this assembly.
		/// </summary>
		internal IGMxDocumentEventsDisp_SinkHelper()
		{
			// Explicit, although an int field already defaults to 0.
			m_dwCookie = 0;
		}
	}

	/// <summary>
	/// Advised by IGMxDocumentEvents_EventProvider; the same forwarding as the dispatch sink,
	/// without VBAReset.
	/// </summary>
	[TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
	public sealed class IGMxDocumentEvents_SinkHelper : IGMxDocumentEvents
	{
		/// <summary>
		/// These are the same public delegate fields as in the dispatch sink, typed by the vtable
		/// delegates and without a VBAReset field.
		/// </summary>
		public IGMxDocumentEvents_OnContextMenuEventHandler m_OnContextMenuDelegate;
		public IGMxDocumentEvents_NewDocumentEventHandler m_NewDocumentDelegate;
		public IGMxDocumentEvents_OpenDocumentEventHandler m_OpenDocumentDelegate;
		public IGMxDocumentEvents_BeforeCloseDocumentEventHandler m_BeforeCloseDocumentDelegate;
		public IGMxDocumentEvents_CloseDocumentEventHandler m_CloseDocumentDelegate;
		public int m_dwCookie;

		public bool OnContextMenu(int x, int y)
		{
			// The same answer rules as the dispatch sink: the last handler's result, or false when
			// no delegate is set.
			if (m_OnContextMenuDelegate != null) return m_OnContextMenuDelegate(x, y);
			return false;
		}
		public void NewDocument()
		{
			if (m_NewDocumentDelegate != null)
				m_NewDocumentDelegate();
		}
		public void OpenDocument()
		{
			if (m_OpenDocumentDelegate != null)
				m_OpenDocumentDelegate();
		}
		public bool BeforeCloseDocument()
		{
			// false again covers both "no subscriber" and "the handler said false".
			if (m_BeforeCloseDocumentDelegate != null) return m_BeforeCloseDocumentDelegate();
			return false;
		}
		public void CloseDocument()
		{
			if (m_CloseDocumentDelegate != null)
				m_CloseDocumentDelegate();
		}

		/// <summary>
		/// Internal, with the cookie starting at 0, as in the dispatch sink.
		/// </summary>
		internal IGMxDocumentEvents_SinkHelper()
		{
			m_dwCookie = 0;
		}
	}

	#endregion
}
