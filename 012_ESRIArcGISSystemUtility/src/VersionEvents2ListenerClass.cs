/*
 * Wraps a COM listener coclass for the IVersionEvents2 source interface of the Geodatabase
 * library. Creating the class asks COM for the object registered under its GUID. The extern
 * methods run no managed code; the runtime passes each call to that object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// Members are reached through VersionEvents2Listener, IEventListenerHelper or
	/// IVersionEvents2_Event, because no class interface is generated.
	/// </summary>
	[ComImport]
	[Guid("63543936-8E04-4CAE-B183-B8D20FBA6686")]
	[ComSourceInterfaces("ESRI.ArcGIS.Geodatabase.IVersionEvents2, ESRI.ArcGIS.Geodatabase, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class VersionEvents2ListenerClass : ESRI.ArcGIS.SystemUtility.VersionEvents2Listener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.IVersionEvents2_Event
	{
		#region Extern Methods
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Startup(IntPtr eventInterface);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void Shutdown();

		/// <summary>
		/// Both parameters are marked In, so nothing is marshalled back to the caller.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void AdviseEvents([In, MarshalAs(UnmanagedType.IUnknown)] object unkSource, [In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.esriSystem.UID uid);

		[MethodImpl(MethodImplOptions.InternalCall)]
		public extern virtual void UnadviseEvents();
		#endregion
	}
}
