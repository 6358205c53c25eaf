/*
 * Exposes a COM listener coclass for the ITopologyClassEvents source interface of the Geodatabase
 * library. Instances are created by COM through the class GUID. Startup, Shutdown, AdviseEvents
 * and UnadviseEvents have no managed code, and each call is routed by the runtime to the
 * underlying COM object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.SystemUtility
{
	/// <summary>
	/// The ComSourceInterfaces entry uses an assembly-qualified name ending in null characters,
	/// which close the null-delimited list the attribute expects.
	/// </summary>
	[ComImport]
	[Guid("D9C56CBF-C978-47BA-978B-BD2BF38A6C7D")]
	[ComSourceInterfaces("ESRI.ArcGIS.Geodatabase.ITopologyClassEvents, ESRI.ArcGIS.Geodatabase, Version=10.9.0.0, Culture=neutral, PublicKeyToken=8fc3cc631e44ad86\0\0")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class TopologyClassEventsListenerClass : ESRI.ArcGIS.SystemUtility.TopologyClassEventsListener, IEventListenerHelper, ESRI.ArcGIS.SystemUtility.ITopologyClassEvents_Event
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
