/*
 * Wraps the creatable COM class with the given GUID and exposes only ICadastralDialog.DoModal,
 * whose body runs in native code.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Summary description for ParcelDivision.
	/// </summary>
    [ComImport]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
	[Guid("D1098787-56BE-4AB7-8031-BD3CE43AD2CB")]
    public class ParcelDivisionClass : ParcelDivision, ICadastralDialog
	{
        #region ICadastralDialog Members
        /// <summary>
        /// parentWindow is a plain int tagged as an stdole OLE_HANDLE for marshaling.
        /// </summary>
        [MethodImplAttribute(MethodImplOptions.InternalCall)]
        public virtual extern void DoModal([In,ComAliasName("stdole.OLE_HANDLE")] int parentWindow);

        #endregion

    }
}
