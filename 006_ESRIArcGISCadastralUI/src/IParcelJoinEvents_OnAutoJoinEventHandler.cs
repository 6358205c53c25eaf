/*
 * Delegate matching IParcelJoinEvents.OnAutoJoin, hidden from COM by ComVisible(false).
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(false)]
	public delegate void IParcelJoinEvents_OnAutoJoinEventHandler();
}
