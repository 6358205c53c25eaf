/*
 * Delegate matching IParcelEditEvents.OnBeforeSwitchParcelEditMode, taking the edit mode; hidden
 * from COM.
 */
using System.Runtime.InteropServices;
using ESRI.ArcGIS.GeoDatabaseExtensions;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComVisible(false)]
	public delegate void IParcelEditEvents_OnBeforeSwitchParcelEditModeEventHandler([In] esriParcelEditMode eParcelEditMode);
}
