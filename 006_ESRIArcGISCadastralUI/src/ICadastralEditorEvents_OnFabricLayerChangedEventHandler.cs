/*
 * Managed handler for the fabric-layer-changed event, receiving the new layer as a COM interface;
 * hidden from COM.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS.Carto;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void ICadastralEditorEvents_OnFabricLayerChangedEventHandler([In, MarshalAs(UnmanagedType.Interface)] ICadastralFabricLayer pFabricLayer);
}
