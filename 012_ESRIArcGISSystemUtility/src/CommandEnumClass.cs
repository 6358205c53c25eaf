/*
 * Wraps a COM enumerator coclass whose Next hands back an ICommand interface and a string ID.
 * Reset takes no arguments and returns nothing.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.SystemUI;

namespace ESRI.ArcGIS.SystemUtility
{
    [ClassInterface(ClassInterfaceType.None), Guid("C1C936FE-7FBA-484C-AE17-FCB8E10D588A"), TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport]
    public class CommandEnumClass : CommandEnum, ICommandEnum {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();
        /// <summary>
        /// The command comes back as a COM interface pointer in the return value. The ID arrives
        /// separately through the out BSTR parameter.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern ICommand Next([MarshalAs(UnmanagedType.BStr)] out string bsID);
    }
}
