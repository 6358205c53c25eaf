/*
 * Each sink carries one handler. The event provider creates a sink for each handler added, sets
 * one delegate field and the cookie returned by Advise, and the COM source then calls the sink's
 * methods. A method whose delegate is null does nothing, so a sink answers only the event it was
 * made for.
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
      /// <summary>
      /// Receives workspace edit events from the COM source and forwards each one to the delegate stored for
      /// it; ClassInterface None exposes only the event interface.
      /// </summary>
      [ClassInterface(ClassInterfaceType.None)]
      [TypeLibType(TypeLibTypeFlags.FHidden)]
      public sealed class IWorkspaceEditEvents_SinkHelper: ESRI.ArcGIS.Geodatabase.IWorkspaceEditEvents
      {
        /// <summary>
        /// The provider's remove accessor finds a sink by comparing its delegate with the removed
        /// handler through Equals.
        /// </summary>
        public IWorkspaceEditEvents_OnStartEditingEventHandler m_OnStartEditingDelegate;
        public IWorkspaceEditEvents_OnStopEditingEventHandler m_OnStopEditingDelegate;
        public IWorkspaceEditEvents_OnStartEditOperationEventHandler m_OnStartEditOperationDelegate;
        public IWorkspaceEditEvents_OnStopEditOperationEventHandler m_OnStopEditOperationDelegate;
        public IWorkspaceEditEvents_OnAbortEditOperationEventHandler m_OnAbortEditOperationDelegate;
        public IWorkspaceEditEvents_OnUndoEditOperationEventHandler m_OnUndoEditOperationDelegate;
        public IWorkspaceEditEvents_OnRedoEditOperationEventHandler m_OnRedoEditOperationDelegate;
        /// <summary>
        /// Holds the cookie from Advise; the provider passes it to Unadvise when the handler is
        /// removed or the provider is disposed, and it stays zero before that.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// withUndoRedo is handed on unchanged to the handler.
        /// </summary>
        public void OnStartEditing(bool withUndoRedo)
        {
            if (m_OnStartEditingDelegate != null)
            {m_OnStartEditingDelegate(withUndoRedo);return ;}

        }
        /// <summary>
        /// saveEdits reaches the handler as the source passed it.
        /// </summary>
        public void OnStopEditing(bool saveEdits)
        {
            if (m_OnStopEditingDelegate != null)
            {m_OnStopEditingDelegate(saveEdits);return ;}

        }
        public void OnStartEditOperation()
        {
            if (m_OnStartEditOperationDelegate != null)
            {m_OnStartEditOperationDelegate();return ;}

        }
        public void OnStopEditOperation()
        {
            if (m_OnStopEditOperationDelegate != null)
            {m_OnStopEditOperationDelegate();return ;}

        }
        public void OnAbortEditOperation()
        {
            if (m_OnAbortEditOperationDelegate != null)
            {m_OnAbortEditOperationDelegate();return ;}

        }
        public void OnUndoEditOperation()
        {
            if (m_OnUndoEditOperationDelegate != null)
            {m_OnUndoEditOperationDelegate();return ;}

        }
        public void OnRedoEditOperation()
        {
            if (m_OnRedoEditOperationDelegate != null)
            {m_OnRedoEditOperationDelegate();return ;}

        }
        /// <summary>
        /// Internal, so sinks are created only inside this assembly; all fields start null or zero
        /// until the provider fills them after Advise.
        /// </summary>
        internal IWorkspaceEditEvents_SinkHelper()
        {
          m_dwCookie = 0;
          m_OnStartEditingDelegate = null;
          m_OnStopEditingDelegate = null;
          m_OnStartEditOperationDelegate = null;
          m_OnStopEditOperationDelegate = null;
          m_OnAbortEditOperationDelegate = null;
          m_OnUndoEditOperationDelegate = null;
          m_OnRedoEditOperationDelegate = null;
        }
    }
}
