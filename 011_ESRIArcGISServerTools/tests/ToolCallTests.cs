/*
 * Builds every IGPProcess type in the assembly that holds SignInToPortal through its longest
 * constructor, using distinct made-up arguments. It then checks the tool's name, alias and
 * toolbox, and where each argument lands in ParameterInfo.
 */
using System;
using System.Linq;
using ESRI.ArcGIS.Geoprocessor;
using ESRI.ArcGIS.ServerTools;
using Xunit;

public class ToolCallTests
{
	[Fact]
	public void EachWrapperPutsItsConstructorArgumentsInTheToolsSlots()
	{
		var wrappers = typeof(SignInToPortal).Assembly.GetTypes()
			.Where(t => typeof(IGPProcess).IsAssignableFrom(t)).ToList();
		Assert.Equal(23, wrappers.Count);
		foreach (var type in wrappers)
		{
			var ctor = type.GetConstructors().OrderByDescending(c => c.GetParameters().Length).First();
			var parameters = ctor.GetParameters();
			// Int parameters get 100 plus their index and the others get "arg" plus their index,
			// so every value is distinct and IndexOf finds only its own slot; for example, an int
			// third parameter gets 102.
			object[] args = parameters.Select((p, i) => p.ParameterType == typeof(int) ? (object)(100 + i) : "arg" + i).ToArray();
			var tool = (IGPProcess)ctor.Invoke(args);
			Assert.Equal(type.Name, tool.ToolName);
			Assert.Equal("server", tool.Alias);
			Assert.Equal("Server Tools.tbx", tool.ToolboxName);
			// Each argument sits in its own slot, in the tool's parameter order; the rest stay null.
			int previous = -1;
			for (int i = 0; i < args.Length; i++)
			{
				int slot = Array.IndexOf(tool.ParameterInfo, args[i]);
				// An argument not found gives -1, which can never pass this check, since previous
				// starts at -1.
				Assert.True(slot > previous, type.Name + " argument " + i);
				Assert.Equal(args[i], type.GetProperty(parameters[i].Name).GetValue(tool));
				previous = slot;
			}
			Assert.Equal(args.Length, tool.ParameterInfo.Count(p => p != null));
		}
	}
}
