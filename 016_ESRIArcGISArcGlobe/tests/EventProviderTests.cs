using System.Linq;
using ESRI.ArcGIS.ArcGlobe;
using Xunit;

public class EventProviderTests
{
	[Fact]
	public void GlobeDocumentEventsReachSubscribers()
	{
		ConnectionPointDouble.CheckEvents<IGMxDocumentEventsDisp_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<IGMxDocumentEvents_Event>(new ConnectionPointDouble());
	}

	[Fact]
	public void ContextMenuAnswerGoesBackToTheDocument()
	{
		var source = new ConnectionPointDouble();
		var provider = ConnectionPointDouble.CreateProvider<IGMxDocumentEvents_Event>(source);
		provider.OnContextMenu += (x, y) => x == 3 && y == 4;

		Assert.True(((IGMxDocumentEvents)source.Sinks.Values.Single()).OnContextMenu(3, 4));
	}
}
