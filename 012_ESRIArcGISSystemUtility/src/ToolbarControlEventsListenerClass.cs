/*
 * Wraps a COM listener coclass tied to the IToolbarControlEvents source interface. new obtains the
 * COM object by the class GUID. Every method here is extern with InternalCall, so the runtime
 * forwards the call to COM and no managed body runs.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// Because ClassInterface is None, the class offers no interface of its own; callers use
	/// ToolbarControlEventsListener, IEventListenerHelper or IToolbarControlEvents_Event.
	/// </summary>
	[ComImport]
	[Guid("152A4FC4-1162-44F9-80DC-7C4394E3900C")]
	[ComSourceInterfaces("ESRI.ArcGIS.Controls.IToolbarControlEvents, ESRI.ArcGIS.Controls, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class ToolbarControlEventsListenerClass : ESRI.ArcGIS.SystemUtility.ToolbarControlEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.IToolbarControlEvents_Event
	{
		#region Extern Methods
		/// <summary>
		/// Takes a raw pointer that the garbage collector does not track.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion
	}
}
