/*
 * Declares the COM contract for the set of editor pages as a group: building them, applying,
 * binding an object, clearing, rebuilding tabs and selecting one page.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("C4B426E7-05B8-4F42-A151-3AB6B92E6CCC"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComImport, TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ICadastralEditorPages
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AddPages();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnApply();
        /// <summary>
        /// The object goes in as a raw IUnknown, as in the single-page SetObject.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetObject([MarshalAs(UnmanagedType.IUnknown), In] object pUnk);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ClearPages();
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ReinitializeTabs();
        /// <summary>
        /// The page to select is passed as an ICadastralEditorPage interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SelectPage([In, MarshalAs(UnmanagedType.Interface)] ICadastralEditorPage pPage);
    }
}
