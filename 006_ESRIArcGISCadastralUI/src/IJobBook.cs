/*
 * Declares a COM interface whose Refresh updates a job book and whose Show toggles it by flag.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("8A7C5B72-06BE-41CC-A52F-F890228B3FCB")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IJobBook
{
  void Refresh();
  void Show([In] bool Show);
}
}
