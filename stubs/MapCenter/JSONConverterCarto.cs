// Stand-in for the host's JSON converter COM class, which the add-in reaches through its internal
// IJSONConverterCarto interface. The host's map engine isn't rebuilt: a portal item becomes a
// layer that holds the item and its data.
using System;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.MapCenter
{
    internal class JSONConverterCartoClass : DesktopUtils.IJSONConverterCarto
    {
        public Carto.ILayer ConvertPItemToLayer(IJSONObject JSONItem, IJSONObject JSONItemData, IPropertySet options)
        {
            return new PortalItemLayer { Item = JSONItem, ItemData = JSONItemData };
        }

        public IJSONArray QueryJSONColor(Display.IColor pColor) { throw new NotSupportedException(); }
        public IJSONObject QueryJSONSymbol(Display.ISymbol pSymbol) { throw new NotSupportedException(); }
        public Display.IColor ToColor(IJSONArray pJSONColor) { throw new NotSupportedException(); }
        public Display.ISymbol ToSymbol(IJSONObject pJSONSymbol) { throw new NotSupportedException(); }
        public Carto.IFeatureRenderer ToFeatureRenderer(IJSONObject pJSONFeatureRenderer) { throw new NotSupportedException(); }
        public Carto.ILayer ToLayer(IJSONObject JSONLayer, IPropertySet options) { throw new NotSupportedException(); }
        public Display.IColorRamp ToColorRamp(IJSONObject JSONColorRamp, long colorCount) { throw new NotSupportedException(); }
        public Carto.IMapDocument ConvertWebMapToMapDocument(IJSONObject JSONWebMap, IPropertySet options) { throw new NotSupportedException(); }
        public Carto.IMap ConvertWebMapToMap(IJSONObject JSONWebMap, IPropertySet options) { throw new NotSupportedException(); }
    }

    internal class PortalItemLayer : Carto.ILayer
    {
        public IJSONObject Item { get; set; }
        public IJSONObject ItemData { get; set; }
    }
}
