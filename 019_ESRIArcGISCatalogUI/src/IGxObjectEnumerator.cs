/*
 * Declares a COM enumerator over catalog objects with a read-only Current object, a settable
 * integer CurrentPos and a read-only Count.
 */
using ESRI.ArcGIS.Catalog;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CatalogUI
{

    [Guid("9C204F5E-59B2-475A-A52B-37B0F750F0F6")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    [TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface IGxObjectEnumerator
    {
        [DispId(1610678272)]
        IGxObject Current
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The only settable member here; its valid range relative to Count is decided by the
        /// unmanaged implementation, as nothing on the managed side checks it.
        /// </summary>
        [DispId(1610678273)]
        int CurrentPos
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;

            [MethodImpl(MethodImplOptions.InternalCall)]
            [param: In]
            set;
        }

        [DispId(1610678275)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            get;
        }
    }
}
