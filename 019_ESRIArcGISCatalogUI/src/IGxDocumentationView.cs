/*
 * Declares a three-method COM interface on a documentation view for editing, editing properties
 * and synchronizing; none of the calls take arguments or return values.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("DA1862EB-95F8-11D2-AF67-080009EC734B")]
    [ComImport]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IGxDocumentationView
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Edit();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void EditProperties();

        [MethodImpl(MethodImplOptions.InternalCall)]
        void Synchronize();
    }
}
