/*
 * Wraps a COM coclass that accepts component-category and command-coclass names and returns
 * strings through a Reset and Next pair. Every string crosses the boundary as a COM BSTR. Every
 * method is an extern call that the runtime forwards to the COM object.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.SystemUtility
{
    /// <summary>
    /// FCanCreate marks the coclass as creatable, so new instantiates it by this Guid.
    /// </summary>
    [TypeLibType(TypeLibTypeFlags.FCanCreate), Guid("CBE7E68A-8EFE-4454-AABC-4D071DA778FC"), ClassInterface(ClassInterfaceType.None)]
    [ComImport]
    public class AddCommandsClass : AddCommands, IAddCommands {
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddMultiCommands([MarshalAs(UnmanagedType.BStr), In] string bsComponentCategory);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void AddCommand([MarshalAs(UnmanagedType.BStr), In] string bsComponentCategory, [MarshalAs(UnmanagedType.BStr), In] string bsCommandCoClass);
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();
        /// <summary>
        /// The BSTR returned by the COM side is converted into a managed string for the caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string Next();
    }
}
