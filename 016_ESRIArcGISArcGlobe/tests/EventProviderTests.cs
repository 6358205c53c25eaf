using ESRI.ArcGIS.ArcGlobe;
using Xunit;

public class EventProviderTests
{
	// Every event reaches its subscribers with the document's arguments, and a handler's answer
	// (OnContextMenu's) goes back to the document.
	[Fact]
	public void GlobeDocumentEventsReachSubscribers()
	{
		ConnectionPointDouble.CheckEvents<IGMxDocumentEventsDisp_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<IGMxDocumentEvents_Event>(new ConnectionPointDouble());
	}
}
