/*
 * Parameterless managed handler for the contents-changed event, hidden from COM.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using System.Runtime.InteropServices;

    [ComVisible(false)]
    public delegate void IActiveViewEvents_ContentsChangedEventHandler();
}
