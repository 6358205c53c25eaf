using ESRI.ArcGIS.ArcScene;
using Xunit;

public class SceneDocumentEventsTests
{
	// Both forms of the scene document's event source: every event reaches its subscribers
	// through the advised sinks with the document's arguments, a handler's answer goes back, an
	// unsubscribed handler no longer runs, and Dispose unadvises the rest.
	[Fact]
	public void DocumentEventsReachSubscribersUntilTheyUnsubscribe()
	{
		ConnectionPointDouble.CheckEventsAndDisposal<ISxDocumentEventsDisp_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<ISxDocumentEvents_Event>();
	}
}
