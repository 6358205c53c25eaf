/*
 * Declares the COM callbacks a documentation view window receives when the shown catalog object,
 * its metadata or its item info change, plus close, print and invalidate commands.
 */
using ESRI.ArcGIS.Catalog;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [ComImport]
    [Guid("5626C4A7-9000-49D3-B0E4-83B8CD3F15EC")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IGxDocumentationViewWindow
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnObjectChanged([In][MarshalAs(UnmanagedType.Interface)] IGxObject pGxObject, [In][MarshalAs(UnmanagedType.Interface)] IPropertySet pMetadata);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnMetadataChanged([In][MarshalAs(UnmanagedType.Interface)] IMetadata pMetadata);

        /// <summary>
        /// Same shape as OnMetadataChanged but delivers the metadata as an IPropertySet instead of
        /// an IMetadata, matching the second argument of OnObjectChanged.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnMetadataChanged2([In][MarshalAs(UnmanagedType.Interface)] IPropertySet pMetadata);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnItemInfoChanged([In][MarshalAs(UnmanagedType.Interface)] IItemInfo pItemInfo);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Close();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Print();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Invalidate();
    }
}
