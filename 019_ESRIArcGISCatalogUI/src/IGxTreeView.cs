/*
 * Declares a COM interface for the catalog tree: expanding a given selection, starting a rename
 * and making a catalog object visible.
 */
using ESRI.ArcGIS.Catalog;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("2EF87699-EC64-11D1-AA96-00C04FA375E3")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IGxTreeView
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExpandSelection([In][MarshalAs(UnmanagedType.Interface)] IGxSelection Selection);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeginRename();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void EnsureVisible([In][MarshalAs(UnmanagedType.Interface)] IGxObject @object);
    }
}
