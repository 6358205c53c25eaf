/*
 * Declares a single COM method that updates an item-info object from a catalog object.
 */
using ESRI.ArcGIS.Catalog;
using ESRI.ArcGIS.Geodatabase;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("A33CA783-6EC8-4868-9B81-1B5DE34A8FB9")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    public interface IGxItemInfoHelper
    {
        /// <summary>
        /// pItemInfo is marked In and Out, so the caller supplies an existing IItemInfo and reads
        /// the results from that same object after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateItemInfo([In][MarshalAs(UnmanagedType.Interface)] IGxObject pObject, 
        [In][Out][MarshalAs(UnmanagedType.Interface)] IItemInfo pItemInfo);
    }
}
