// Stand-in for the host's add-layers operation (ESRI.ArcGIS.ArcMapUI). The host's own map isn't
// rebuilt: the operation keeps the layers and where they go.
using System.Collections.Generic;
using ESRI.ArcGIS.Carto;

namespace ESRI.ArcGIS.ArcMapUI
{
    internal class AddLayersOperationClass : IAddLayersOperation, ESRI.ArcGIS.SystemUI.IOperation
    {
        private readonly List<ILayer> _layers = new List<ILayer>();
        private IMap _map;
        private int _index;

        public bool ArrangeLayers { get; set; }

        public void AddLayer(ILayer layer)
        {
            _layers.Add(layer);
        }

        public void SetDestinationInfo(int index, IMap map, ILayer groupLayer)
        {
            _index = index;
            _map = map;
        }

        public void Do()
        {
        }
    }
}
