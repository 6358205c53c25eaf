/*
 * Wraps a COM dialog coclass so .NET code can create it by CLSID and call DoModalCreate, which is
 * forwarded to the native object.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using ESRI.ArcGIS;

namespace ESRI.ArcGIS.CadastralUI
{
	[ComImport]
	[Guid("050B9253-0A4D-43FF-B2B6-D6F85E543CDD")]
	[ClassInterface(ClassInterfaceType.None)]
	[TypeLibType(TypeLibTypeFlags.FCanCreate)]
	public class CadastralFabricDefDialogClass : CadastralFabricDefDialog, ICadastralFabricDefDialog
	{
		#region ICadastralFabricDefDialog Implementation
		/// <summary>
		/// FeatureDataset is passed as an interface and parentWindow as an int, following the
		/// OLE_HANDLE alias. The fabric comes back as an interface.
		/// </summary>
		[MethodImpl(MethodImplOptions.InternalCall)]
		[return: MarshalAs(UnmanagedType.Interface)]
		public extern virtual ESRI.ArcGIS.GeoDatabaseExtensions.ICadastralFabric DoModalCreate([In, MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.Geodatabase.IFeatureDataset FeatureDataset, [In, ComAliasName("stdole.OLE_HANDLE")] int parentWindow);
		#endregion
	}
}
