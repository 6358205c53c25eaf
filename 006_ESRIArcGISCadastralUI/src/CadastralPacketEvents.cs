/*
 * Declares a COM event interface with five notification methods, plus one managed delegate type
 * per method with the same parameters. The delegates let .NET handlers be written against these
 * signatures, though nothing here connects them to the interface.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS;
using ESRI.ArcGIS.GeoSurvey;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Any sink implementing this interface is called by vtable slot, so the five methods must stay
	/// in this order.
	/// </summary>
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("6EDB32CC-7058-4448-97EA-F6D909F30A28")]
	public interface ICadastralPacketEvents
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void PacketOpened();

		/// <summary>
		/// The flag passed before closing and the one passed after closing are separate values,
		/// given to separate calls.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void BeforePacketClose([In] bool saving);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void AfterPacketClose([In] bool saved);

		/// <summary>
		/// The selection arrives as a COM enumerator interface pointer rather than a managed
		/// collection.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void ParcelSelectionChanged([In, MarshalAs(UnmanagedType.Interface)] IEnumGSParcels pParcels);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void PlanSelectionChanged([In, MarshalAs(UnmanagedType.Interface)] IEnumGSPlans pPlans);
	}

	/// <summary>
	/// ComVisible(false) keeps these delegates out of COM. Their parameter lists, including
	/// MarshalAs, copy the interface methods, so a signature change on either side must be made on
	/// both.
	/// </summary>
	[ComVisible(false)]
	public delegate void ICadastralPacketEvents_BeforePacketCloseEventHandler([In] bool saving);

	[ComVisible(false)]
	public delegate void ICadastralPacketEvents_AfterPacketCloseEventHandler([In] bool saved);

	[ComVisible(false)]
	public delegate void ICadastralPacketEvents_ParcelSelectionChangedEventHandler([In, MarshalAs(UnmanagedType.Interface)] IEnumGSParcels pParcels);

	[ComVisible(false)]
	public delegate void ICadastralPacketEvents_PlanSelectionChangedEventHandler([In, MarshalAs(UnmanagedType.Interface)] IEnumGSPlans pPlans);

	[ComVisible(false)]
	public delegate void ICadastralPacketEvents_PacketOpenedEventHandler();
}
