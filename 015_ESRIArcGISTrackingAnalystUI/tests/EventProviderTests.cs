/*
 * Runs ConnectionPointDouble.CheckEventsAndDisposal once per event interface, for the animation
 * tool, property notify and plug-in sources.
 */
using ESRI.ArcGIS.TrackingAnalystUI;
using Xunit;

public class EventProviderTests
{
	[Fact]
	public void FramePropertyAndPlugInEventsReachSubscribersUntilDisposal()
	{
		ConnectionPointDouble.CheckEventsAndDisposal<_IAnimationToolEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IPropertyNotifySink_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<_IPlugInEvents_Event>();
	}
}
