/*
 * Delegate matching IParcelEditEvents.OnBeforeStopParcelEditing, carrying the Save flag; not
 * COM-visible.
 */
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(false)]
	public delegate void IParcelEditEvents_OnBeforeStopParcelEditingEventHandler([In] bool Save);
}
