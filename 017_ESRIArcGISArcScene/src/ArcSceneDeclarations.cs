/*
 * Declares the managed surface of the scene document's COM types: coclass interfaces that bind
 * names to classes, the document and contents-view interfaces, and the document's event source in
 * a dispatch form and a vtable form. Each form has an _Event interface that names its source and
 * provider, one delegate per event, and a sink helper that passes each incoming callback to a
 * public delegate field. SxDocumentClass declares the dispatch form's events as extern, so their
 * accessors have no body in this source. Several interfaces here are empty and give the coclass
 * interfaces that extend them nothing to call.
 */
using System.Runtime.InteropServices;
using ESRI.ArcGIS.Analyst3DUI;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Framework;

namespace ESRI.ArcGIS.ArcScene
{
    #region Coclass interfaces

    // Each names its class and extends the class's default interface and the _Event interfaces
    // it lists.
    [CoClass(typeof(ApplicationClass))]
    public interface Application : IApplication, IApplicationStatusEvents_Event
    {
    }

    /// <summary>
    /// A variable typed SxDocument can call IDocument members and also subscribe to the dispatch
    /// document events directly, because it inherits ISxDocumentEventsDisp_Event. The data graph
    /// interface adds nothing, since it is empty here.
    /// </summary>
    [CoClass(typeof(SxDocumentClass))]
    public interface SxDocument : IDocument, ISxDocumentEventsDisp_Event, IDataGraphCollectionEvents_Event
    {
    }

    /// <summary>
    /// Adds nothing to IDDDToolbarEnvironment; it only ties the name to
    /// SxEffectsToolbarEnvironmentClass.
    /// </summary>
    [CoClass(typeof(SxEffectsToolbarEnvironmentClass))]
    public interface SxEffectsToolbarEnvironment : IDDDToolbarEnvironment
    {
    }

    /// <summary>
    /// Inherits the empty IActiveViewEvents_Event declared below, so the catalog view gets no
    /// events from it, only ISxContentsView's members.
    /// </summary>
    [CoClass(typeof(TOCSxCatalogViewClass))]
    public interface TOCSxCatalogView : ISxContentsView, IActiveViewEvents_Event
    {
    }

    #endregion

    #region Interfaces

    /// <summary>
    /// The scene document's own members that the document class implements explicitly.
    /// </summary>
    public interface ISxDocument
    {
        /// <summary>
        /// Typed as ILayer, whereas SelectedItem below is an untyped object.
        /// </summary>
        ILayer SelectedLayer { get; }

        object SelectedItem { get; }

        /// <summary>
        /// The only item property here with a setter; SelectedItem is get-only.
        /// </summary>
        object ContextItem { get; set; }

        /// <summary>
        /// An int count of pixels, so fractional tolerances cannot be represented.
        /// </summary>
        int SearchTolerancePixels { get; set; }

        /// <summary>
        /// Takes one ILayer; this interface has no matching member to remove one.
        /// </summary>
        void AddLayer(ILayer layer);

        void UpdateContents();
    }

    /// <summary>
    /// A contents view of the scene document, shown in a parent window.
    /// </summary>
    public interface ISxContentsView
    {
        /// <summary>
        /// parentHWnd carries a window handle as a 32-bit int. The view receives the document as
        /// ISxDocument, not as the IDocument that SxDocument extends.
        /// </summary>
        void Activate([In] int parentHWnd, [In] ISxDocument document);

        void Deactivate();

        /// <summary>
        /// item is untyped object, the same parameter type the selection members below use.
        /// </summary>
        void Refresh([In] object item);

        /// <summary>
        /// The selection members add or remove one item at a time; this interface has no member to
        /// read the selection back.
        /// </summary>
        void AddToSelectedItems([In] object item);

        void RemoveFromSelectedItems([In] object item);
    }

    public interface ISxApplication
    {
    }

    public interface ISxDocumentInfo
    {
    }

    public interface IDocument3DDefaultSymbols
    {
    }

    /// <summary>
    /// Dispatch (late-bound) form of the scene document's event source; it carries VBAReset, which
    /// the vtable form lacks.
    /// </summary>
    [Guid("FDC30BA0-A364-11D3-8206-0080C7597E71")]
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface ISxDocumentEventsDisp
    {
        /// <summary>
        /// Dispatch callers address each method by this DispId, so the numbers 1 through 6 must
        /// keep their pairing with these names.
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
        /// The sixth id has no counterpart in ISxDocumentEvents.
        /// </summary>
        [DispId(6)]
        void VBAReset();
    }

    /// <summary>
    /// IUnknown-based form: COM calls these slots by position, so member order must not change.
    /// </summary>
    [Guid("D7A1B1E0-A364-11D3-8206-0080C7597E71")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [ComImport]
    public interface ISxDocumentEvents
    {
        /// <summary>
        /// With no DispIds, position alone identifies these five methods; OnContextMenu takes the
        /// first slot after IUnknown's three.
        /// </summary>
        bool OnContextMenu([In] int x, [In] int y);

        void NewDocument();

        void OpenDocument();

        bool BeforeCloseDocument();

        void CloseDocument();
    }

    /// <summary>
    /// Routes subscriptions through ISxDocumentEventsDisp_EventProvider. Each event's delegate has
    /// the same signature as the Disp method of the same name.
    /// </summary>
    [ComEventInterface(typeof(ISxDocumentEventsDisp), typeof(ISxDocumentEventsDisp_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface ISxDocumentEventsDisp_Event
    {
        /// <summary>
        /// Besides BeforeCloseDocument, this is the only event whose handlers return a value; x and
        /// y are passed on as given.
        /// </summary>
        event ISxDocumentEventsDisp_OnContextMenuEventHandler OnContextMenu;

        event ISxDocumentEventsDisp_NewDocumentEventHandler NewDocument;

        event ISxDocumentEventsDisp_OpenDocumentEventHandler OpenDocument;

        event ISxDocumentEventsDisp_BeforeCloseDocumentEventHandler BeforeCloseDocument;

        event ISxDocumentEventsDisp_CloseDocumentEventHandler CloseDocument;

        event ISxDocumentEventsDisp_VBAResetEventHandler VBAReset;
    }

    /// <summary>
    /// The vtable counterpart: the same events without VBAReset, routed through
    /// ISxDocumentEvents_EventProvider.
    /// </summary>
    [ComEventInterface(typeof(ISxDocumentEvents), typeof(ISxDocumentEvents_EventProvider))]
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ComVisible(false)]
    public interface ISxDocumentEvents_Event
    {
        event ISxDocumentEvents_OnContextMenuEventHandler OnContextMenu;

        event ISxDocumentEvents_NewDocumentEventHandler NewDocument;

        event ISxDocumentEvents_OpenDocumentEventHandler OpenDocument;

        event ISxDocumentEvents_BeforeCloseDocumentEventHandler BeforeCloseDocument;

        event ISxDocumentEvents_CloseDocumentEventHandler CloseDocument;
    }

    // No part here gives these sources events.
    public interface IActiveViewEvents_Event
    {
    }

    public interface IApplicationStatusEvents_Event
    {
    }

    public interface IDataGraphCollectionEvents_Event
    {
    }

    #endregion

    #region Sink helpers

    /// <summary>
    /// Forwards the document's callbacks to the delegate the provider set; a null field makes that
    /// event a no-op, and a bool event then answers false.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class ISxDocumentEventsDisp_SinkHelper : ISxDocumentEventsDisp
    {
        /// <summary>
        /// Public so the provider can assign and clear each delegate; nothing in this class writes
        /// them.
        /// </summary>
        public ISxDocumentEventsDisp_OnContextMenuEventHandler m_OnContextMenuDelegate;
        public ISxDocumentEventsDisp_NewDocumentEventHandler m_NewDocumentDelegate;
        public ISxDocumentEventsDisp_OpenDocumentEventHandler m_OpenDocumentDelegate;
        public ISxDocumentEventsDisp_BeforeCloseDocumentEventHandler m_BeforeCloseDocumentDelegate;
        public ISxDocumentEventsDisp_CloseDocumentEventHandler m_CloseDocumentDelegate;
        public ISxDocumentEventsDisp_VBAResetEventHandler m_VBAResetDelegate;
        /// <summary>
        /// Starts at 0 in the constructor. It has the same name and type as the cookie that the
        /// CartoUI provider's ReleaseEventSinks passes to Unadvise.
        /// </summary>
        public int m_dwCookie;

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
        public bool BeforeCloseDocument()
        {
            // With no subscriber this also returns false, so a false answer does not show whether
            // anyone handled the event.
            if (m_BeforeCloseDocumentDelegate != null) return m_BeforeCloseDocumentDelegate();
            return false;
        }
        public void CloseDocument()
        {
            if (m_CloseDocumentDelegate != null)
                m_CloseDocumentDelegate();
        }
        /// <summary>
        /// Present only in the dispatch sink, matching DispId 6.
        /// </summary>
        public void VBAReset()
        {
            if (m_VBAResetDelegate != null)
                m_VBAResetDelegate();
        }

        /// <summary>
        /// Being internal, the sink can only be created by code in this assembly.
        /// </summary>
        internal ISxDocumentEventsDisp_SinkHelper()
        {
            // Redundant with the default for an int field, but it makes the starting cookie
            // explicit.
            m_dwCookie = 0;
        }
    }

    /// <summary>
    /// The same sink for the vtable form.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class ISxDocumentEvents_SinkHelper : ISxDocumentEvents
    {
        /// <summary>
        /// The same delegate fields, typed by the vtable delegates; there is no VBAReset field.
        /// </summary>
        public ISxDocumentEvents_OnContextMenuEventHandler m_OnContextMenuDelegate;
        public ISxDocumentEvents_NewDocumentEventHandler m_NewDocumentDelegate;
        public ISxDocumentEvents_OpenDocumentEventHandler m_OpenDocumentDelegate;
        public ISxDocumentEvents_BeforeCloseDocumentEventHandler m_BeforeCloseDocumentDelegate;
        public ISxDocumentEvents_CloseDocumentEventHandler m_CloseDocumentDelegate;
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
            // false again stands for both "no subscriber" and "the handler said false".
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
        internal ISxDocumentEvents_SinkHelper()
        {
            m_dwCookie = 0;
        }
    }

    #endregion

    #region Delegates

    // Kept out of COM; they exist only for .NET subscribers.
    [ComVisible(false)]
    public delegate bool ISxDocumentEventsDisp_OnContextMenuEventHandler([In] int x, [In] int y);

    [ComVisible(false)]
    public delegate void ISxDocumentEventsDisp_NewDocumentEventHandler();

    [ComVisible(false)]
    public delegate void ISxDocumentEventsDisp_OpenDocumentEventHandler();

    /// <summary>
    /// Its bool result is what the sink returns as BeforeCloseDocument's answer.
    /// </summary>
    [ComVisible(false)]
    public delegate bool ISxDocumentEventsDisp_BeforeCloseDocumentEventHandler();

    [ComVisible(false)]
    public delegate void ISxDocumentEventsDisp_CloseDocumentEventHandler();

    [ComVisible(false)]
    public delegate void ISxDocumentEventsDisp_VBAResetEventHandler();

    /// <summary>
    /// Its signature matches the Disp OnContextMenu delegate, but as a distinct delegate type, an
    /// instance of one is not accepted by the other form's events.
    /// </summary>
    [ComVisible(false)]
    public delegate bool ISxDocumentEvents_OnContextMenuEventHandler([In] int x, [In] int y);

    [ComVisible(false)]
    public delegate void ISxDocumentEvents_NewDocumentEventHandler();

    [ComVisible(false)]
    public delegate void ISxDocumentEvents_OpenDocumentEventHandler();

    [ComVisible(false)]
    public delegate bool ISxDocumentEvents_BeforeCloseDocumentEventHandler();

    [ComVisible(false)]
    public delegate void ISxDocumentEvents_CloseDocumentEventHandler();

    #endregion

    /// <summary>
    /// The events of the document's default source, ISxDocumentEventsDisp.
    /// </summary>
    public partial class SxDocumentClass
    {
        /// <summary>
        /// extern leaves the add and remove accessors without a body in this source, and virtual
        /// lets a derived class override them. The events use the Disp delegates, so their handlers
        /// share signatures with ISxDocumentEventsDisp_Event.
        /// </summary>
        public virtual extern event ISxDocumentEventsDisp_OnContextMenuEventHandler OnContextMenu;
        public virtual extern event ISxDocumentEventsDisp_NewDocumentEventHandler NewDocument;
        public virtual extern event ISxDocumentEventsDisp_OpenDocumentEventHandler OpenDocument;
        public virtual extern event ISxDocumentEventsDisp_BeforeCloseDocumentEventHandler BeforeCloseDocument;
        public virtual extern event ISxDocumentEventsDisp_CloseDocumentEventHandler CloseDocument;
        public virtual extern event ISxDocumentEventsDisp_VBAResetEventHandler VBAReset;
    }
}
