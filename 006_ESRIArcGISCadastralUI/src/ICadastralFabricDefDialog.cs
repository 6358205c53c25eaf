/*
 * Declares a COM dialog contract that runs modally over a parent window for a given feature
 * dataset and returns the resulting cadastral fabric.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.GeoDatabaseExtensions;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [TypeLibType(TypeLibTypeFlags.FOleAutomation), InterfaceType(ComInterfaceType.InterfaceIsIUnknown), ComImport, Guid("6ADEC6A6-2BDD-48D5-B1D7-375EA2D2CE1D")]
    public interface ICadastralFabricDefDialog
    {
        /// <summary>
        /// FeatureDataset goes in as an interface pointer, the owner window as a 32-bit OLE_HANDLE,
        /// and the fabric comes back through the retval slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)][return: MarshalAs(UnmanagedType.Interface)]
        ICadastralFabric DoModalCreate([In, MarshalAs(UnmanagedType.Interface)] IFeatureDataset FeatureDataset, [In, ComAliasName("stdole.OLE_HANDLE")] int parentWindow);
    }
}
