/*
 * Delegate matching IParcelEditEvents.OnGridCellEdit; the object parameter and return value
 * marshal as VARIANTs.
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(false)]
	[return: MarshalAs(UnmanagedType.Struct)]
	public delegate object IParcelEditEvents_OnGridCellEditEventHandler([In] int Row, [In] int Column, [In] [MarshalAs(UnmanagedType.Struct)] object inValue);
}
