/*
 * Declares a vtable-only COM dialog contract with one method that shows the dialog modally over a
 * parent window.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("12F661E5-2214-42C2-905B-EF420BCDD250"), ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), TypeLibType(TypeLibTypeFlags.FOleAutomation)]
    public interface ICadastralDialog
    {
        /// <summary>
        /// The parent window handle travels as a 32-bit int under the OLE_HANDLE alias.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DoModal([ComAliasName("stdole.OLE_HANDLE"), In] int parentWindow);
    }
}
