// Stand-in for the host's add-layers operation (ESRI.ArcGIS.ArcMapUI), and the two members of its
// IBasicDocument2 that the add-in reads. The host's own map isn't rebuilt: the operation keeps the
// layers and where they go.
using System.Collections.Generic;
using ESRI.ArcGIS.Carto;

namespace ESRI.ArcGIS.ArcMapUI
{
    /// <summary>
    /// Declared here rather than in the Host stand-in, whose IBasicDocument2 another part implements
    /// without these members.
    /// </summary>
    internal interface IBasicDocument2
    {
        IActiveView ActiveView { get; }
        ESRI.ArcGIS.SystemUI.IOperationStack OperationStack { get; }
    }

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
