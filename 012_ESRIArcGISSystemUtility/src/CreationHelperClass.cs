/*
 * Wraps a COM coclass whose single extern method builds an object from a ProgID string. The result
 * comes back typed only as object, so the caller must cast it to the interface it needs.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
    [Guid("0E5AB6A2-946C-4284-AA56-A592A42B49F1"), TypeLibType(TypeLibTypeFlags.FCanCreate), ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    public class CreationHelperClass : CreationHelper, ICreationHelper {
        /// <summary>
        /// The result is marshalled as a bare IUnknown pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.IUnknown)]
        public virtual extern object CreateProgID([MarshalAs(UnmanagedType.BStr), In] string bsProgID);
    }
}
