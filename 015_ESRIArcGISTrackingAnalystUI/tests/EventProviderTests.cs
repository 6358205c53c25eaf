using ESRI.ArcGIS.TrackingAnalystUI;
using Xunit;

public class EventProviderTests
{
	[Fact]
	public void FramePropertyAndPlugInEventsReachSubscribers()
	{
		ConnectionPointDouble.CheckEvents<_IAnimationToolEvents_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<IPropertyNotifySink_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<_IPlugInEvents_Event>(new ConnectionPointDouble());
	}
}
