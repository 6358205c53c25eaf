/*
 * Declares a COM interface whose two methods each take an IFeatureIDSet by reference: one for the
 * edit parcel IDs, one for the AOA parcel IDs.
 */
namespace ESRI.ArcGIS.CadastralUI
{
  using System.Runtime.InteropServices;
[ComImport]
[Guid("01F2CA20-69AC-4030-944B-133B5FB17125")]
[TypeLibType(TypeLibTypeFlags.FOleAutomation)]
[InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
public interface IJobManager2
{
  void InitialEditParcels([In][MarshalAs(UnmanagedType.Interface)] ref ESRI.ArcGIS.Carto.IFeatureIDSet ppEditParcelIDs);
  void InitialAOAParcels([In][MarshalAs(UnmanagedType.Interface)] ref ESRI.ArcGIS.Carto.IFeatureIDSet ppAOAParcelIDs);
}
}
