/*
 * Declares a COM callback interface with one parameterless notification, and a delegate type with
 * the same signature for handling it in .NET.
 */
namespace ESRI.ArcGIS.CadastralUI
{
	using System;
	using System.Runtime.InteropServices;

	[Guid("622A7D1A-358B-435E-9504-193FC58D32CC")]
	[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
	[ComImport]
	[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
	public interface IControlPointEvents
	{
		void OnControlPointMatched();
	}

	[ComVisible(false)]
	public delegate void IControlPointEvents_OnControlPointMatchedEventHandler();
}
