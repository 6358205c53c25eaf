using ESRI.ArcGIS.CadastralUI;
using Xunit;

public class EventSourcesTests
{
	/// <summary>
	/// Each event source of the cadastral editor, reached through its _Event interface: the
	/// provider named by ComEventInterface advises a sink per handler on the source's connection
	/// point, the sink runs the handler with the source's arguments and hands its answer back, a
	/// remove ends one subscription, and Dispose unadvises the rest.
	/// </summary>
	[Fact]
	public void CallersSubscribeThroughEveryEventInterface()
	{
		ConnectionPointDouble.CheckEventsAndDisposal<ICadastralPacketEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IBuildEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IParcelEditEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<ICadastralEditorEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IControlPointEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IParcelJoinEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IParcelJoinEvents2_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IDocumentEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IActiveViewEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IMapEvents_Event>();
	}
}
