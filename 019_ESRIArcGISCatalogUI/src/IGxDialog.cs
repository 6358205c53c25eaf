/*
 * Declares a COM interface for modal open and save dialogs parented to a native window handle.
 */
using ESRI.ArcGIS.Catalog;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [ComImport]
    [Guid("EAB9CE29-E777-11D1-AEE7-080009EC734B")]
    [ComConversionLoss]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IGxDialog
    {
        /// <summary>
        /// Returns a bool from the dialog and hands back an IEnumGxObject through the out
        /// parameter; the parent handle travels as an OLE_HANDLE int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool DoModalOpen([In][ComAliasName("esriSystem.OLE_HANDLE")] 
        int parentWindow, [MarshalAs(UnmanagedType.Interface)] out IEnumGxObject Selection);

        [MethodImpl(MethodImplOptions.InternalCall)]
        bool DoModalSave([In][ComAliasName("esriSystem.OLE_HANDLE")] 
        int parentWindow);
    }
}
