/*
 * Extends IGxTableView with two COM methods: one assigns the catalog object for the table view,
 * the other turns raster-catalog filtering on or off with a bool.
 */
using ESRI.ArcGIS.Catalog;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("82A28CF6-5F38-40D4-80A8-CFC644A2EC3A")]
    public interface IGxTableView2 : IGxTableView
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetObject([In][MarshalAs(UnmanagedType.Interface)] IGxObject pObject);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void FilterRasterCatalog([In] bool filter);
    }
}
