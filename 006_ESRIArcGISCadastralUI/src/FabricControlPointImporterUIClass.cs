/*
 * Declares another creatable COM importer UI class with the same one-method IFabricImporterUI
 * shape, backed by a different class GUID.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("58E06D26-FB6C-4736-A31F-C583E3ECC2D8"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport, ClassInterface(ClassInterfaceType.None)]
    public class FabricControlPointImporterUIClass : FabricControlPointImporterUI, IFabricImporterUI
    {
        /// <summary>
        /// The owner window handle is passed as a 32-bit int under the OLE_HANDLE alias.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DoModal([ComAliasName("stdole.OLE_HANDLE"), In] int parentWindow);
    }
}
