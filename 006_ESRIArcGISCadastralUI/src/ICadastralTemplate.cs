/*
 * Declares a COM interface that gets and sets an IEditTemplate keyed by two enums: a template
 * dialog value and a fabric renderer value. The getter and setter take the same key pair, so a
 * value stored with one pair is looked up with that same pair.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI;
using ESRI.ArcGIS;
using ESRI.ArcGIS.CadastralUI;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Carto;

#pragma warning disable 1591

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(true)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[Guid("C7D4CF41-CBA7-4DF3-845A-70BA7EBE2043")]
	public interface ICadastralTemplate
	{
		/// <summary>
		/// Both enum arguments are passed by value, and the result is an IEditTemplate interface
		/// pointer.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		IEditTemplate GetDefaultTemplate([In] esriCadastralTemplateDialog dialogTemplate, [In] esriCadastralFabricRenderer type);
		
		/// <summary>
		/// The template crosses as an interface pointer after the same two enum keys the getter
		/// uses.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		void SetDefaultTemplate([In] esriCadastralTemplateDialog dialogTemplate, [In] esriCadastralFabricRenderer type,
			[In, MarshalAs(UnmanagedType.Interface)] IEditTemplate pTemplate);
	}
}
