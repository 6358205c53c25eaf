/*
 * Declares two parameterless COM notifications, for clipboard and view changes, bound by
 * declaration order; neither carries any data about what changed.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [Guid("979FEA13-D5AE-11D2-9F28-00C04F6BC69E")]
    public interface IGxApplicationEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnClipboardChanged();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnViewChanged();
    }
}
