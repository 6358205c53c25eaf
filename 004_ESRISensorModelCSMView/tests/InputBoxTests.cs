/*
 * Answers the modal InputBox from a WinForms timer, whose ticks run inside the dialog's message
 * loop, and checks the title, prompt, result and returned text.
 */
using System.Linq;
using System.Windows.Forms;
using ESRI.SensorModel.CSM.View;
using Xunit;

public class InputBoxTests
{
	private static string s_title, s_prompt;

	// Answers the dialog from inside its modal loop: records what it shows, types, and clicks.
	private static DialogResult ShowAndAnswer(ref string value, string title, string prompt, string typed, bool ok)
	{
		// Ticks every 100 ms return early until a modal form is open, then stop, so the dialog is
		// answered once.
		var timer = new Timer { Interval = 100 };
		timer.Tick += (s, e) =>
		{
			Form form = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Modal);
			if (form == null) return;
			timer.Stop();
			s_title = form.Text;
			s_prompt = form.Controls.OfType<Label>().Single().Text;
			form.Controls.OfType<TextBox>().Single().Text = typed;
			((Button)(ok ? form.AcceptButton : form.CancelButton)).PerformClick();
		};
		timer.Start();
		return InputBox.Show(ref value, title, prompt);
	}

	[Fact]
	public void BlankTitleAndPromptGetDefaultsAndOkAndCancelGiveTheirResults()
	{
		string value = "  seed  ";
		// A whitespace title and a null prompt are expected to get the defaults checked below.
		Assert.Equal(DialogResult.OK, ShowAndAnswer(ref value, " ", null, "typed", true));
		Assert.Equal("Input Box", s_title);
		Assert.Equal("Please enter requested data in the text field below", s_prompt);
		Assert.Equal("typed", value);

		Assert.Equal(DialogResult.Cancel, ShowAndAnswer(ref value, "Name", "Enter a name", "other", false));
		Assert.Equal("Name", s_title);
		Assert.Equal("Enter a name", s_prompt);
	}
}
