/*
 * Declares a COM event interface whose methods receive an edit mode, a save flag or nothing, plus
 * one grid-cell callback that returns a value. Each method has a delegate type in this namespace
 * with the same parameters.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.GeoDatabaseExtensions;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("04D55674-27C6-4F01-8E0C-6906F9211321")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IParcelEditEvents
	{
		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnStartParcelEditing([In] esriParcelEditMode eParcelEditMode);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnBeforeStopParcelEditing([In] bool Save);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnAfterStopParcelEditing();

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnBeforeSwitchParcelEditMode([In] esriParcelEditMode eParcelEditMode);

		[MethodImpl(MethodImplOptions.InternalCall)]
		void OnAfterSwitchParcelEditMode();

		/// <summary>
		/// inValue and the result are marshaled as VARIANTs, so any boxed value may pass in either
		/// direction.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Struct)]
		object OnGridCellEdit([In] int Row, [In] int Column, [In] [MarshalAs(UnmanagedType.Struct)] object inValue);
	}
}
