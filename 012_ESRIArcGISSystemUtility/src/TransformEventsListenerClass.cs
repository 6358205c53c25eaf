/*
 * Lets managed code create a COM listener coclass bound to the ITransformEvents source interface
 * of the Display library. The class GUID selects the COM object, and the four extern members
 * forward to it.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// FCanCreate marks the coclass as creatable, and ClassInterface None suppresses a generated
	/// class interface.
	/// </summary>
	[ComImport]
	[Guid("40EB9930-B677-4D28-9F54-9CC9622BE9D1")]
	[ComSourceInterfaces("ESRI.ArcGIS.Display.ITransformEvents, ESRI.ArcGIS.Display, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class TransformEventsListenerClass : ESRI.ArcGIS.SystemUtility.TransformEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.ITransformEvents_Event
	{
		#region Extern Methods
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		/// <summary>
		/// unkSource crosses as IUnknown and uid as an interface pointer, both in-only.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion
	}
}
