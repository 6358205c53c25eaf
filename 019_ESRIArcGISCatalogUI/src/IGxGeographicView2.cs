/*
 * Declares a read-only COM interface exposing a geographic view's displayed layer, screen display
 * and map, so callers can reach the Carto and Display objects behind the view.
 */
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Display;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("20F44EEB-F618-11D3-A68B-0008C7D3AE8D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [ComImport]
    public interface IGxGeographicView2
    {
        /// <summary>
        /// All three properties have getters only: the layer, display and map can be read through
        /// this interface but never replaced.
        /// </summary>
        [DispId(1610678272)]
        ILayer DisplayedLayer
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610678273)]
        IScreenDisplay MapDisplay
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(1610678274)]
        IMap Map
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
