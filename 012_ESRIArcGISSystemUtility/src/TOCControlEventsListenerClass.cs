/*
 * Gives .NET code a COM listener coclass bound to the ITOCControlEvents source interface. Creating
 * it goes through COM with the class GUID. All four members are extern, with calls passed straight
 * to the COM object, so the class holds no fields and no logic of its own.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// Members are virtual and extern; this type defines none of their behaviour.
	/// </summary>
	[ComImport]
	[Guid("901FDD36-ABA6-4166-A127-26956B5AAA5C")]
	[ComSourceInterfaces("ESRI.ArcGIS.Controls.ITOCControlEvents, ESRI.ArcGIS.Controls, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class TOCControlEventsListenerClass : ESRI.ArcGIS.SystemUtility.TOCControlEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.ITOCControlEvents_Event
	{
		#region Extern Methods
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		/// <summary>
		/// uid is marshalled as a COM interface pointer rather than copied as a managed value.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion
	}
}
