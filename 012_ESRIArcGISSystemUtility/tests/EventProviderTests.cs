using ESRI.ArcGIS.SystemUtility;
using Xunit;

public class EventProviderTests
{
	// The listeners' workspace, edit and version events: each reaches its subscribers with the
	// source's arguments, the ref answers go back, and Dispose unadvises the rest.
	[Fact]
	public void WorkspaceEditAndVersionEventsReachSubscribersUntilDisposal()
	{
		ConnectionPointDouble.CheckEventsAndDisposal<IWorkspaceEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IWorkspaceEditEvents_Event>();
		ConnectionPointDouble.CheckEventsAndDisposal<IVersionEvents_Event>();
	}
}
