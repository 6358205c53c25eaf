/*
 * Declares a COM interface that shows an importer dialog modally, owned by a window passed as an
 * OLE_HANDLE.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("6466AF7A-C392-46FD-BED1-55472289CB93")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IFabricImporterUI
{
  void DoModal([In][ComAliasName("stdole.OLE_HANDLE")] int parentWindow);
}
}
