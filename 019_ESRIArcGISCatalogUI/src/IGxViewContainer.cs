/*
 * Declares a COM lookup that finds a contained view by its class UID.
 */
using ESRI.ArcGIS.esriSystem;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("E7E3DA73-F904-11D3-A68C-0008C7D3AE8D")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [ComImport]
    public interface IGxViewContainer
    {
        /// <summary>
        /// bRecursive defaults to false, so a call that omits it passes false to the unmanaged
        /// FindView.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IGxView FindView([In][MarshalAs(UnmanagedType.Interface)] UID pUID, [In] bool bRecursive = false);
    }
}
