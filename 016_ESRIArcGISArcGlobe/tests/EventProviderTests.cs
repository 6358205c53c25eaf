using ESRI.ArcGIS.ArcGlobe;
using Xunit;

public class EventProviderTests
{
	// Every event reaches its subscribers with the document's arguments, and a handler's answer
	// (OnContextMenu's) goes back to the document; disposal detaches the sinks still advised.
	[Fact]
	public void GlobeDocumentEventsReachSubscribersUntilDisposal()
	{
		ConnectionPointDouble.CheckEventsAndDisposal<IGMxDocumentEventsDisp_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IGMxDocumentEvents_Event>();
	}
}
