/*
 * Exposes a COM listener coclass for the IWMSClientEvents source interface of the GISClient
 * library. new creates the COM object through the class GUID. Each of the four extern methods is
 * forwarded by the runtime to that object, so this class holds no state and no logic.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// ClassInterface None means no class interface is generated; callers use the implemented
	/// interfaces.
	/// </summary>
	[ComImport]
	[Guid("51173311-C9FA-41E4-836E-449B0F2D45C0")]
	[ComSourceInterfaces("ESRI.ArcGIS.GISClient.IWMSClientEvents, ESRI.ArcGIS.GISClient, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class WMSClientEventsListenerClass : ESRI.ArcGIS.SystemUtility.WMSClientEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.IWMSClientEvents_Event
	{
		#region Extern Methods
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		/// <summary>
		/// unkSource travels as a raw IUnknown pointer, so any COM object is accepted, whatever its
		/// managed type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion
	}
}
