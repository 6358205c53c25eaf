/*
 * Wraps a COM listener coclass tied to the ISelectionEvents source interface of the Carto library.
 * Constructing the class creates the COM object by its GUID. The four extern methods are forwarded
 * to that object by the runtime, so changing their signatures would break the match with the COM
 * side.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// No class interface is generated here, so members are reached through the listed interfaces
	/// rather than through the class itself.
	/// </summary>
	[ComImport]
	[Guid("9B64A00A-6302-4CEE-B40A-7B71D65C519B")]
	[ComSourceInterfaces("ESRI.ArcGIS.Carto.ISelectionEvents, ESRI.ArcGIS.Carto, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class SelectionEventsListenerClass : ESRI.ArcGIS.SystemUtility.SelectionEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.ISelectionEvents_Event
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
	}
}
