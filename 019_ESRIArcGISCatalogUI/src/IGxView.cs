/*
 * Declares the COM contract a catalog view implements: Applies tests a catalog object against the
 * view, Activate and Deactivate bracket the view's use, and Refresh and SystemSettingChanged react
 * to updates.
 */
using ESRI.ArcGIS.Catalog;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [Guid("B1DE27AB-D892-11D1-AA81-064342000000")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IGxView
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Applies([In][MarshalAs(UnmanagedType.Interface)] IGxObject Selection);

        /// <summary>
        /// Receives an IGxApplication and an IGxCatalog; IGxApplication in turn exposes its current
        /// IGxView and its IGxCatalog as properties.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Activate([In][MarshalAs(UnmanagedType.Interface)] IGxApplication Application, [In][MarshalAs(UnmanagedType.Interface)] IGxCatalog Catalog);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Deactivate();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Refresh();

        /// <summary>
        /// flag is a plain int and section a BSTR string.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SystemSettingChanged([In] int flag, [In][MarshalAs(UnmanagedType.BStr)] string section);
    }
}
