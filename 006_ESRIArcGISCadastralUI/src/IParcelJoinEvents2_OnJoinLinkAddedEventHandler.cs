/*
 * Delegate matching IParcelJoinEvents2.OnJoinLinkAdded, hidden from COM by ComVisible(false).
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(false)]
	public delegate void IParcelJoinEvents2_OnJoinLinkAddedEventHandler();
}
