/*
 * Implements IDocumentEvents from ArcMapUI by routing each of its seven callbacks to a matching
 * public delegate field. Five of the callbacks return nothing and skip the call when their field
 * is null. OnContextMenu and BeforeCloseDocument return the delegate's result and fall back to
 * false when no delegate is set, so the sink answers false until a handler is attached.
 */
using System.Runtime.InteropServices;
using ESRI.ArcGIS;

namespace ESRI.ArcGIS.CadastralUI
{
    [TypeLibType(TypeLibTypeFlags.FHidden), ClassInterface(ClassInterfaceType.None)]
    public sealed class IDocumentEvents_SinkHelper : ESRI.ArcGIS.ArcMapUI.IDocumentEvents
    {
        public IDocumentEvents_ActiveViewChangedEventHandler m_ActiveViewChangedDelegate;
        public IDocumentEvents_MapsChangedEventHandler m_MapsChangedDelegate;
        public IDocumentEvents_OnContextMenuEventHandler m_OnContextMenuDelegate;
        public IDocumentEvents_NewDocumentEventHandler m_NewDocumentDelegate;
        public IDocumentEvents_OpenDocumentEventHandler m_OpenDocumentDelegate;
        public IDocumentEvents_BeforeCloseDocumentEventHandler m_BeforeCloseDocumentDelegate;
        public IDocumentEvents_CloseDocumentEventHandler m_CloseDocumentDelegate;
        public int m_dwCookie;

        public void ActiveViewChanged()
        {
            if (m_ActiveViewChangedDelegate != null)
            {
                m_ActiveViewChangedDelegate();
                return;
            }
        }
        public void MapsChanged()
        {
            if (m_MapsChangedDelegate != null)
            {
                m_MapsChangedDelegate();
                return;
            }
        }
        /// <summary>
        /// x and y reach the handler unchanged; with no handler the result is false whatever the
        /// coordinates, so a call with (10, 20) returns false.
        /// </summary>
        public bool OnContextMenu(int x, int y)
        {
            if (m_OnContextMenuDelegate != null) return m_OnContextMenuDelegate(x, y);
            return false;
        }
        public void NewDocument()
        {
            if (m_NewDocumentDelegate != null)
            {
                m_NewDocumentDelegate();
                return;
            }
        }
        public void OpenDocument()
        {
            if (m_OpenDocumentDelegate != null)
            {
                m_OpenDocumentDelegate();
                return;
            }
        }
        public bool BeforeCloseDocument()
        {
            if (m_BeforeCloseDocumentDelegate != null) return m_BeforeCloseDocumentDelegate();
            return false;
        }
        public void CloseDocument()
        {
            if (m_CloseDocumentDelegate != null)
            {
                m_CloseDocumentDelegate();
                return;
            }
        }

        /// <summary>
        /// Internal, so only this assembly can create the sink. The constructor clears every
        /// delegate, so each callback does nothing until outside code assigns the public fields.
        /// </summary>
        internal IDocumentEvents_SinkHelper()
        {
            m_dwCookie = 0;
            m_ActiveViewChangedDelegate = null;
            m_MapsChangedDelegate = null;
            m_OnContextMenuDelegate = null;
            m_NewDocumentDelegate = null;
            m_OpenDocumentDelegate = null;
            m_BeforeCloseDocumentDelegate = null;
            m_CloseDocumentDelegate = null;
        }
    }
}
