/*
 * Declares a COM interface for a metadata editor with a read-only name and an Edit call that works
 * on a property set under a parent window.
 */
using ESRI.ArcGIS.esriSystem;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("7AD0DA09-0D4A-11D3-A626-0008C7D3AE50")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [ComImport]
    public interface IMetadataEditor
    {
        [DispId(1610678272)]
        string Name
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// hWnd is an OLE_HANDLE handle carried as a 32-bit int, and the bool result comes back
        /// from the unmanaged editor.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Edit([In][MarshalAs(UnmanagedType.Interface)] IPropertySet props, [In][ComAliasName("esriSystem.OLE_HANDLE")] int hWnd);
    }
}
