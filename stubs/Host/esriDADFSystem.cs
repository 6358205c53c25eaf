// Stand-in for the host's native add-in factory library (esriDADFSystem), whose types the add-in framework takes pointers to.
namespace esriDADFSystem
{
	public struct IFactoryHook
	{
	}
}
