/*
 * Parameterless managed handler for the focus-map-changed event, hidden from COM.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void IActiveViewEvents_FocusMapChangedEventHandler();
}
