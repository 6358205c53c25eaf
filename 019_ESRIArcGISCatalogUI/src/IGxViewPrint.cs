/*
 * Declares a single parameterless Print call for a catalog view; it takes no settings and returns
 * nothing.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("A6164232-9140-41AD-B3F3-1DA263C80D56")]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    public interface IGxViewPrint
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Print();
    }
}
