/*
 * Declares a vtable-only COM interface that hands a page container a new active object through a
 * single method.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("42F13C49-09A7-41E4-ABA4-D23C085A2C55"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation), ComImport]
    public interface ICadastralEditorPageUpdates
    {
        /// <summary>
        /// pGSObject is marshaled as a bare IUnknown, so the signature places no interface type on
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void SetActiveObject([MarshalAs(UnmanagedType.IUnknown), In] object pGSObject);
    }
}
