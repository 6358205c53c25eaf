/*
 * Declares a COM interface for showing, refreshing and terminating a browser window.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [ComImport]
    [Guid("86057A65-426A-4C04-BA66-CF73EBB70A9F")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IGxBrowser
    {
        /// <summary>
        /// parentWindow is an OLE_HANDLE window handle carried as a 32-bit int; the second argument
        /// is a plain bool that shares the method's name.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Show([In][ComAliasName("esriSystem.OLE_HANDLE")] 
        int parentWindow, [In] bool Show);

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Terminate();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Refresh();
    }
}
