using ESRI.ArcGIS.ArcScene;
using Xunit;

public class SceneDocumentEventsTests
{
	// Both forms of the scene document's event source: every event reaches its subscribers
	// through the advised sinks, and an unsubscribed handler no longer runs.
	[Fact]
	public void DocumentEventsReachSubscribersUntilTheyUnsubscribe()
	{
		ConnectionPointDouble.CheckEvents<ISxDocumentEventsDisp_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<ISxDocumentEvents_Event>(new ConnectionPointDouble());
	}
}
