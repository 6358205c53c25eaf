/*
 * Exposes a creatable COM dialog whose single method is forwarded to native code. FCanCreate lets
 * managed code create it with new, which builds the COM object from the class GUID.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.CadastralUI
{
	/// <summary>
	/// Coclass wrapper class which implements ICadastralDialog.
	/// </summary>
	[ComImport]
	[Guid("4C933D21-E408-429C-BB4D-4625859FCD2A")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class MergeParcelsClass : MergeParcels, ICadastralDialog
	{
		#region Declarations
		/// <summary>
		/// The parent window handle travels as a 32-bit int, per the OLE_HANDLE alias.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		public virtual extern void DoModal([ComAliasName("stdole.OLE_HANDLE")] [In] int parentWindow);
		
		#endregion
	}
}
