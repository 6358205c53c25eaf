/*
 * Declares a COM interface that opens an ICadastralJob for editing, starts a new job, or shows or
 * hides its window.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("103FF28A-BEBD-4487-AF3F-94B802DA7FE2")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IJobManager
{
  void EditJob([In][MarshalAs(UnmanagedType.Interface)] ESRI.ArcGIS.GeoDatabaseExtensions.ICadastralJob pEditingJob);
  void NewJob();
  void ShowWindow([In] bool Show);
}
}
