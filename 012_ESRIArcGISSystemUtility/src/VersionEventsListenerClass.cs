/*
 * Wraps a COM listener coclass for the IVersionEvents source interface and, unlike most of its
 * siblings, declares .NET events as well as the four extern methods. The methods and the event
 * accessors have no managed bodies, so calls and handler subscriptions are handed by the runtime
 * to the COM object created from the class GUID.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// The events declared below come from IVersionEvents_Event and are tied to the COM source
	/// named in ComSourceInterfaces.
	/// </summary>
	[ComImport]
	[Guid("F52CCB7E-14BF-4A81-99DF-E68D79800A63")]
	[ComSourceInterfaces("ESRI.ArcGIS.Geodatabase.IVersionEvents, ESRI.ArcGIS.Geodatabase, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class VersionEventsListenerClass : ESRI.ArcGIS.SystemUtility.VersionEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.IVersionEvents_Event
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

		/// <summary>
		/// This is an extern event, so adding or removing a handler has no managed accessor code
		/// here and goes through the runtime's COM wiring.
		/// </summary>
		public virtual extern event IVersionEvents_OnRefreshVersionEventHandler OnRefreshVersion;
		/// <summary>
		/// Handlers must match the IVersionEvents_OnConflictsDetectedEventHandler delegate.
		/// </summary>
		public virtual extern event IVersionEvents_OnConflictsDetectedEventHandler OnConflictsDetected;
	}
}
