/*
 * Declares a managed class standing for a COM coclass that listens on the ISceneGraphEventsDisp
 * source interface. Creating it with new asks COM for the object registered under the class GUID.
 * Each member has no managed body, and the runtime forwards every call to that COM object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// ClassInterface None means no class interface is generated, so callers reach these members
	/// through SceneGraphEventsDispListener, IEventListenerHelper or ISceneGraphEventsDisp_Event.
	/// </summary>
	[ComImport]
	[Guid("4CC22109-F111-42D2-A0BF-278AB38FE4E4")]
	[ComSourceInterfaces("ESRI.ArcGIS.Analyst3D.ISceneGraphEventsDisp, ESRI.ArcGIS.3DAnalyst, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class SceneGraphEventsDispListenerClass : ESRI.ArcGIS.SystemUtility.SceneGraphEventsDispListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.ISceneGraphEventsDisp_Event
	{
		#region Extern Methods
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		/// <summary>
		/// Both arguments are marked In and go only from caller to callee: unkSource as a raw
		/// IUnknown pointer and uid as a COM interface pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion
	}
}
