/*
 * Checks that tool wrappers report their tool name, alias and toolbox, and that each constructor
 * argument or property lands at a fixed position in ParameterInfo.
 */
using ESRI.ArcGIS.EditingTools;
using ESRI.ArcGIS.Geoprocessor;
using Xunit;

public class ToolCallTests
{
	[Fact]
	public void WrappersFillTheSlotsThatTheHostReads()
	{
		object links = "links", table = "table";
		IGPProcess errors = new CalculateTransformationErrors(links, table) { method = "AFFINE" };
		Assert.Equal("CalculateTransformationErrors", errors.ToolName);
		Assert.Equal("edit", errors.Alias);
		Assert.Equal("Editing Tools.tbx", errors.ToolboxName);
		// The optional method lands in the third slot; the unset fourth slot stays null.
		Assert.Equal(new object[] { links, table, "AFFINE", null }, errors.ParameterInfo);

		object[] args = { "in", "matched", "match_table", "out", "5 Meters" };
		IGPProcess split = new SplitLineByMatch(args[0], args[1], args[2], args[3], args[4]);
		Assert.Equal("SplitLineByMatch", split.ToolName);
		Assert.Equal("edit", split.Alias);
		Assert.Equal("Editing Tools.tbx", split.ToolboxName);
		// The array always has eleven slots; the five arguments fill the first five as the same
		// references, and slot 5 stays null.
		Assert.Equal(11, split.ParameterInfo.Length);
		for (int i = 0; i < args.Length; i++)
			Assert.Same(args[i], split.ParameterInfo[i]);
		Assert.Null(split.ParameterInfo[5]);
		Assert.Equal("[SYSTEMTOOLBOXLOCATION]", split.ToolboxDirectory);
	}
}
