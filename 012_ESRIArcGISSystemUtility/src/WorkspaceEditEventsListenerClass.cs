/*
 * Wraps a COM listener coclass for the IWorkspaceEditEvents source interface of the Geodatabase
 * library. Besides the four extern methods, it declares seven extern events. The runtime handles
 * both the method calls and the handler subscriptions, passing them to the COM object created from
 * the class GUID. No member has a managed body, and the class keeps no fields.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// The seven events below come from IWorkspaceEditEvents_Event and are bound to the COM source
	/// that ComSourceInterfaces names by assembly-qualified type.
	/// </summary>
	[ComImport]
	[Guid("58D26720-2EA3-498F-8078-E63F180414FB")]
	[ComSourceInterfaces("ESRI.ArcGIS.Geodatabase.IWorkspaceEditEvents, ESRI.ArcGIS.Geodatabase, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class WorkspaceEditEventsListenerClass : ESRI.ArcGIS.SystemUtility.WorkspaceEditEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.IWorkspaceEditEvents_Event
	{
		#region Extern Methods
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		/// <summary>
		/// Both arguments are in-only: unkSource as IUnknown and uid as a COM interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion

		/// <summary>
		/// Each of the seven events is extern, so subscribing or unsubscribing runs no managed
		/// accessor code; the runtime's COM event wiring handles it.
		/// </summary>
		public virtual extern event IWorkspaceEditEvents_OnStartEditingEventHandler OnStartEditing;
		public virtual extern event IWorkspaceEditEvents_OnStopEditingEventHandler OnStopEditing;
		/// <summary>
		/// Handlers must match the delegate type given for the event, here
		/// IWorkspaceEditEvents_OnStartEditOperationEventHandler.
		/// </summary>
		public virtual extern event IWorkspaceEditEvents_OnStartEditOperationEventHandler OnStartEditOperation;
		public virtual extern event IWorkspaceEditEvents_OnStopEditOperationEventHandler OnStopEditOperation;
		public virtual extern event IWorkspaceEditEvents_OnAbortEditOperationEventHandler OnAbortEditOperation;
		public virtual extern event IWorkspaceEditEvents_OnUndoEditOperationEventHandler OnUndoEditOperation;
		/// <summary>
		/// This is the last of the seven edit events; its handler type is
		/// IWorkspaceEditEvents_OnRedoEditOperationEventHandler.
		/// </summary>
		public virtual extern event IWorkspaceEditEvents_OnRedoEditOperationEventHandler OnRedoEditOperation;
	}
}
