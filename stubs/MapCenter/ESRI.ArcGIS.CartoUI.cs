// Stand-in for the host's datum checker (ESRI.ArcGIS.CartoUI), which warns when a new layer's
// datum differs from the map's. The stand-in's layers carry no datum, so it never warns.
namespace ESRI.ArcGIS.CartoUI
{
    internal interface IDatumChecker
    {
        void AddLayerCheck(ESRI.ArcGIS.Carto.IMap map, ESRI.ArcGIS.Carto.ILayer layer, int hWnd);
    }

    internal class DatumCheckerClass : IDatumChecker
    {
        public void AddLayerCheck(ESRI.ArcGIS.Carto.IMap map, ESRI.ArcGIS.Carto.ILayer layer, int hWnd)
        {
        }
    }
}
