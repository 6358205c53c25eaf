/*
 * Runs the shared connection-point check once for each of ArcScan's two event interfaces.
 */
using ESRI.ArcGIS.ArcScan;
using Xunit;

public class EventProviderTests
{
	[Fact]
	public void RasterCleanupAndVectorizationEventsReachTheirSubscribersUntilDisposal()
	{
		ConnectionPointDouble.CheckEventsAndDisposal<IRasterCleanupEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IVectorizationEvents_Event>();
	}
}
