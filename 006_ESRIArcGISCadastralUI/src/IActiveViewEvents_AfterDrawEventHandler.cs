/*
 * Managed handler signature for the after-draw event, receiving the display and draw phase;
 * ComVisible(false) hides it from COM.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS.Carto;
    using ESRI.ArcGIS.Display;
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void IActiveViewEvents_AfterDrawEventHandler([In, MarshalAs(UnmanagedType.Interface)] IDisplay Display, [In] esriViewDrawPhase phase);
}
