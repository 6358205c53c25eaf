/*
 * Declares a one-method COM interface that starts a rename in a contents view; the call takes no
 * argument naming the item.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [ComImport]
    [Guid("DA1862EA-95F8-11D2-AF67-080009EC734B")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IGxContentsView
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void BeginRename();
    }
}
