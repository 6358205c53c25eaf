/*
 * Checks the resource tables: each listed colour is '#' and eight uppercase hex digits, and each
 * image's pixel size equals the number ending its name.
 */
using System.Drawing;
using Xunit;
using Colors = ESRI.SensorModel.CSM.Resources.Colors.Resources;
using Images = ESRI.SensorModel.CSM.Resources.Images.Resources;

public class ResourceTableTests
{
	[Fact]
	public void TheTablesGiveColoursAndImages()
	{
		foreach (string colour in new[] { Colors.C, Colors.IsEditable, Colors.MatchHighlight, Colors.U })
			Assert.Matches("^#[0-9A-F]{8}$", colour);
		Assert.Equal(new Size(16, 16), Images.ISD_FileHdr16.Size);
		Assert.Equal(new Size(32, 32), Images.ISD_FileHdr32.Size);
		Assert.Equal(new Size(48, 48), Images.Error_Toast48.Size);
	}
}
