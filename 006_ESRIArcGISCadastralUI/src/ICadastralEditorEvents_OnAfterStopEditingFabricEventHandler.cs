/*
 * Parameterless managed handler for the after-stop-editing event, hidden from COM.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ICadastralEditorEvents_OnAfterStopEditingFabricEventHandler();
}
