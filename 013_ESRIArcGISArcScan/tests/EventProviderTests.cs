using ESRI.ArcGIS.ArcScan;
using Xunit;

public class EventProviderTests
{
	[Fact]
	public void RasterCleanupAndVectorizationEventsReachTheirSubscribers()
	{
		var cleanup = new ConnectionPointDouble();
		ConnectionPointDouble.CheckEvents<IRasterCleanupEvents_Event>(cleanup);
		Assert.Equal(3, cleanup.Sinks.Count);

		var vectorization = new ConnectionPointDouble();
		ConnectionPointDouble.CheckEvents<IVectorizationEvents_Event>(vectorization);
		Assert.Equal(5, vectorization.Sinks.Count);
	}
}
