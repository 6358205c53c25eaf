/*
 * Managed handler for the before-stop-editing event, carrying the save flag; hidden from COM.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ICadastralEditorEvents_OnBeforeStopEditingFabricEventHandler([In] bool Save);
}
