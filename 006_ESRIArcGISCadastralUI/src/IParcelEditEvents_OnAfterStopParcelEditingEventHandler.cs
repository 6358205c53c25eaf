/*
 * Delegate matching IParcelEditEvents.OnAfterStopParcelEditing, hidden from COM by
 * ComVisible(false).
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(false)]
	public delegate void IParcelEditEvents_OnAfterStopParcelEditingEventHandler();
}
