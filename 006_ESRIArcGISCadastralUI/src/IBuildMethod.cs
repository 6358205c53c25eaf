/*
 * Declares the COM contract for a build method, with activation, deactivation, execution, undo and
 * reset.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("369848A7-BE36-4CFA-863C-801DADE35209"), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IBuildMethod
    {
        /// <summary>
        /// Because the interface is IUnknown-based, calls bind by vtable slot, so reordering these
        /// members breaks callers; oldMethod passes the method being replaced.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Activate([MarshalAs(UnmanagedType.Interface), In] IBuildMethod oldMethod);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Deactivate();
        /// <summary>
        /// The bool arrives through the COM retval slot; since PreserveSig is not set, a failing
        /// HRESULT is thrown as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool Execute();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Undo();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
    }
}
