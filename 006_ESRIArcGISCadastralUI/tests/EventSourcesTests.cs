using ESRI.ArcGIS.CadastralUI;
using Xunit;

public class EventSourcesTests
{
	/// <summary>
	/// Each event source of the cadastral editor, reached through its _Event interface: the
	/// provider named by ComEventInterface advises a sink per handler on the source's connection
	/// point, the sink runs the handler when the source fires, and a remove ends one subscription.
	/// </summary>
	[Fact]
	public void CallersSubscribeThroughEveryEventInterface()
	{
		ConnectionPointDouble.CheckEvents<ICadastralPacketEvents_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<IBuildEvents_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<IParcelEditEvents_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<ICadastralEditorEvents_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<IControlPointEvents_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<IParcelJoinEvents_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<IParcelJoinEvents2_Event>(new ConnectionPointDouble());
		ConnectionPointDouble.CheckEvents<IDocumentEvents_Event>(new ConnectionPointDouble());
	}
}
