/*
 * Lets managed code create and drive a COM listener bound to the ISceneGraphEvents source
 * interface. The extern members carry no managed code; the runtime routes each call to the COM
 * object that was created from the class GUID.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// ComSourceInterfaces names the event source by assembly-qualified type name; the trailing
	/// null characters end the null-delimited list this attribute takes.
	/// </summary>
	[ComImport]
	[Guid("BB5F7712-F6F5-4AAD-8881-454AF1B304C1")]
	[ComSourceInterfaces("ESRI.ArcGIS.Analyst3D.ISceneGraphEvents, ESRI.ArcGIS.3DAnalyst, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class SceneGraphEventsListenerClass : ESRI.ArcGIS.SystemUtility.SceneGraphEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.ISceneGraphEvents_Event
	{
		#region Extern Methods
		/// <summary>
		/// eventInterface is a plain IntPtr, so the garbage collector neither tracks nor keeps
		/// alive what it points to.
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
