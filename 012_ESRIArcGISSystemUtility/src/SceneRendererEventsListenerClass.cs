/*
 * Exposes a COM listener coclass for the ISceneRendererEvents source interface to .NET code.
 * Instances come from COM through the class GUID. Startup, Shutdown, AdviseEvents and
 * UnadviseEvents are extern, so their behaviour lives entirely in the COM object and not in this
 * assembly.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// FCanCreate marks the coclass as creatable, which is what allows new on this type.
	/// </summary>
	[ComImport]
	[Guid("385D8CE5-0A48-42A9-8A96-77C421DDAE27")]
	[ComSourceInterfaces("ESRI.ArcGIS.Analyst3D.ISceneRendererEvents, ESRI.ArcGIS.3DAnalyst, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class SceneRendererEventsListenerClass : ESRI.ArcGIS.SystemUtility.SceneRendererEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.ISceneRendererEvents_Event
	{
		#region Extern Methods
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		/// <summary>
		/// Neither argument can return anything to the caller, since both are in-only and the
		/// method returns void.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion
	}
}
