using ESRI.ArcGIS.CartoUI;
using Xunit;

public class EventProviderTests
{
	// The handlers' ref answers go back to the graph; disposal unadvises the rest.
	[Fact]
	public void DataGraphEventsReachSubscribersAndDisposalUnadvisesTheRest()
	{
		ConnectionPointDouble.CheckEventsAndDisposal<IDataGraphTEvents_Event>();
	}
}
