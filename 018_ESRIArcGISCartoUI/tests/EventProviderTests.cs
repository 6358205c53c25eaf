using System;
using System.Linq;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.CartoUI;
using Xunit;

public class EventProviderTests
{
	[Fact]
	public void DataGraphEventsReachSubscribersAndDisposalUnadvisesTheRest()
	{
		var source = new ConnectionPointDouble();
		var provider = ConnectionPointDouble.CheckEvents<IDataGraphTEvents_Event>(source);
		Assert.Equal(3, source.Sinks.Count);

		((IDisposable)provider).Dispose();

		Assert.Empty(source.Sinks);
	}

	[Fact]
	public void HandlerAnswerGoesBackThroughTheByRefFlag()
	{
		var source = new ConnectionPointDouble();
		var provider = ConnectionPointDouble.CreateProvider<IDataGraphTEvents_Event>(source);
		provider.DataGraphTLoadingStatus += (IDataGraphT graph, int status, string message, ref bool cancel) => cancel = status == 2;

		bool answer = false;
		((IDataGraphTEvents)source.Sinks.Values.Single()).DataGraphTLoadingStatus(null, 2, "loading", ref answer);

		Assert.True(answer);
	}
}
