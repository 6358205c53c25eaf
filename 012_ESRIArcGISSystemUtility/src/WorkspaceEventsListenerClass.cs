/*
 * Wraps a COM listener coclass for the IWorkspaceEvents source interface and declares two extern
 * events next to the four extern methods. Neither the calls nor the handler subscriptions run
 * managed code; the runtime sends both to the COM object created from the class GUID.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// The events declared below come from IWorkspaceEvents_Event, and ClassInterface None leaves
	/// that interface and the other two as the only way to reach these members.
	/// </summary>
	[ComImport]
	[Guid("2D7514BA-8CE7-4EB5-9D08-8F0724FFCCFA")]
	[ComSourceInterfaces("ESRI.ArcGIS.Geodatabase.IWorkspaceEvents, ESRI.ArcGIS.Geodatabase, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class WorkspaceEventsListenerClass : ESRI.ArcGIS.SystemUtility.WorkspaceEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.IWorkspaceEvents_Event
	{
		#region Extern Methods
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion

		/// <summary>
		/// An extern event: adding a handler goes through the runtime's COM wiring, and no managed
		/// add accessor is defined here.
		/// </summary>
		public virtual extern event IWorkspaceEvents_OnCreateDatasetEventHandler OnCreateDataset;
		public virtual extern event IWorkspaceEvents_OnDeleteDatasetEventHandler OnDeleteDataset;
	}
}
