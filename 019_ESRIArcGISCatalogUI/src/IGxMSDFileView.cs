/*
 * Declares a one-property COM interface exposing the IActiveView behind the view; there is no
 * setter, so the active view cannot be swapped through it.
 */
using ESRI.ArcGIS.Carto;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("D09F7AB7-773D-47CE-8BA4-89980C37B3B1")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [ComImport]
    public interface IGxMSDFileView
    {
        [DispId(1610678272)]
        IActiveView ActiveView
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }
}
