/*
 * Delegate matching IParcelEditEvents.OnStartParcelEditing, taking the edit mode; hidden from COM.
 */
using System.Runtime.InteropServices;
using ESRI.ArcGIS.GeoDatabaseExtensions;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(false)]
	public delegate void IParcelEditEvents_OnStartParcelEditingEventHandler([In] esriParcelEditMode eParcelEditMode);
}
