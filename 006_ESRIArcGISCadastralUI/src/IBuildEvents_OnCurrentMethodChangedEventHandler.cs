/*
 * Parameterless managed handler matching the current-method-changed notification, hidden from COM.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void IBuildEvents_OnCurrentMethodChangedEventHandler();
}
