/*
 * Declares a creatable COM importer UI class whose single extern member, reached through
 * IFabricImporterUI, opens a modal window.
 */
namespace ESRI.ArcGIS.CadastralUI
{
    using ESRI.ArcGIS;
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("8DA665B2-9694-49BF-89C6-FCB39A95A196"), TypeLibType(TypeLibTypeFlags.FCanCreate), ComImport, ClassInterface(ClassInterfaceType.None)]
    public class FabricCogoImporterUIClass : FabricCogoImporterUI, IFabricImporterUI
    {
        /// <summary>
        /// parentWindow carries the owner window handle as a 32-bit int, per the OLE_HANDLE alias.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void DoModal([ComAliasName("stdole.OLE_HANDLE"), In] int parentWindow);
    }
}
