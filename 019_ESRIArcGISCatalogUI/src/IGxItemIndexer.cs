/*
 * Declares a COM interface for a catalog item index: checking whether a catalog object has been
 * indexed, indexing one object or its children, and updating an item's info or thumbnail in the
 * index.
 */
using ESRI.ArcGIS.Catalog;
using ESRI.ArcGIS.Geodatabase;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("76994811-3B0C-4CD0-977E-2E599FC98690")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IGxItemIndexer
    {
        /// <summary>
        /// A parameterised property getter exposed as a method because C# cannot declare a named
        /// indexed property, so it is called as get_HasBeenIndexed(obj).
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [SpecialName]
        bool get_HasBeenIndexed([In][MarshalAs(UnmanagedType.Interface)] IGxObject pGxObject);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateIndex([In][MarshalAs(UnmanagedType.Interface)] IItemInfo pItemInfo);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void IndexObject([In][MarshalAs(UnmanagedType.Interface)] IGxObject pObject);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void IndexChildren([In][MarshalAs(UnmanagedType.Interface)] IGxObject pObject);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void UpdateThumbnailInIndex([In][MarshalAs(UnmanagedType.Interface)] IGxObject pObject);
    }
}
