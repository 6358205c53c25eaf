/*
 * Makes a COM listener coclass for the ITOCBuddyEvents source interface usable from managed code.
 * Each method is an extern call that the runtime forwards to the COM instance created from the
 * class GUID. No managed state is kept in this class.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// ComSourceInterfaces points at ITOCBuddyEvents by its assembly-qualified name, so that
	/// assembly must be loadable when this name is resolved.
	/// </summary>
	[ComImport]
	[Guid("1BF80DC7-83C1-4A96-A03F-9D5D3A53A2F0")]
	[ComSourceInterfaces("ESRI.ArcGIS.Controls.ITOCBuddyEvents, ESRI.ArcGIS.Controls, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class TOCBuddyEventsListenerClass : ESRI.ArcGIS.SystemUtility.TOCBuddyEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.ITOCBuddyEvents_Event
	{
		#region Extern Methods
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		/// <summary>
		/// unkSource is marshalled as IUnknown, so any COM object can be passed regardless of its
		/// managed type.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion
	}
}
