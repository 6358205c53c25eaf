/*
 * Declares the COM contract for one editor property page, which a container drives through
 * refresh, object binding, apply, activation and clearing.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("610F29B2-E4F6-49AF-8B1F-968858160A9F"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport]
    public interface ICadastralEditorPage
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Refresh();
        /// <summary>
        /// The object is passed as a raw IUnknown, so any COM object fits, and the page decides how
        /// to use it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetObject([MarshalAs(UnmanagedType.IUnknown), In] object pUnk);
        /// <summary>
        /// The bool result is the page's answer about the given IUnknown object; a failing HRESULT
        /// is thrown as an exception.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool QueryObject([In, MarshalAs(UnmanagedType.IUnknown)] object pUnk);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnApply();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnSetActive();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Clear();
        /// <summary>
        /// Returns a bool through the retval slot, with no arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool DoesApply();
    }
}
