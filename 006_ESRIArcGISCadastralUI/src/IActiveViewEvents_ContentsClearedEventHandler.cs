/*
 * Parameterless managed handler for the contents-cleared event, hidden from COM.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void IActiveViewEvents_ContentsClearedEventHandler();
}
