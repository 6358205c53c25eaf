/*
 * Builds a modal WinForms dialog on each call, with a prompt label, a prefilled text box and OK
 * and Cancel buttons, then shows it and returns how it was closed. The caller's string goes in
 * through the ref parameter as the prefill, and the text box contents come back out through that
 * same parameter. A blank or null title or prompt is replaced with default text.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ESRI.SensorModel.CSM.View
{
	/// <summary>
	/// This class will create a dynamic dialog including a label control, a textbox and 
	/// OK & Cancel buttons.
	/// </summary>
    public sealed class InputBox
    {
        /// <summary>
        /// The private constructor leaves the static Show as the only way in.
        /// </summary>
        private InputBox() { }
        public static System.Windows.Forms.DialogResult Show(ref string aInputValue, string aInputBoxTitle, string aInputPromptTxt)
        {

            string InputBoxTitle = aInputBoxTitle?.Trim() ?? "";
            string InputPromptTxt = aInputPromptTxt?.Trim() ?? "";
            // Null inputs become empty strings, and the prefilled value is trimmed.
            string InputValue = aInputValue?.Trim() ?? "";



            // A title that is empty after trimming falls back to the default caption.
            InputBoxTitle = (string.IsNullOrEmpty(InputBoxTitle) ? "Input Box" : InputBoxTitle);
            InputPromptTxt = (string.IsNullOrEmpty(InputPromptTxt) ? "Please enter requested data in the text field below" : InputPromptTxt);

            Button cancel_button = new System.Windows.Forms.Button();
            Button ok_button = new System.Windows.Forms.Button();
            Form user_created_form = new System.Windows.Forms.Form();
            Label prompt_label = new System.Windows.Forms.Label();
            TextBox input_textbox = new System.Windows.Forms.TextBox();

            // initialize the caller parameter.
            aInputValue = string.Empty;

            if (!(cancel_button == null | ok_button == null | prompt_label == null | input_textbox == null | user_created_form == null))
            {


                // Anchoring to bottom-right keeps the buttons in the corner when the width is
                // changed later.
                cancel_button.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
                // Giving a button a DialogResult makes a click close the modal form and return
                // that value from ShowDialog.
                cancel_button.DialogResult = System.Windows.Forms.DialogResult.Cancel;
                cancel_button.Text = "Cancel";

                ok_button.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
                ok_button.DialogResult = System.Windows.Forms.DialogResult.OK;
                ok_button.Text = "OK";

                prompt_label.AutoSize = true;
                prompt_label.Text = InputPromptTxt;
                // Adding Right to the default Top and Left anchors lets the text box stretch with
                // the form's width.
                input_textbox.Anchor = input_textbox.Anchor | AnchorStyles.Right;
                input_textbox.Text = InputValue;

                // Enter presses OK and Escape presses Cancel.
                user_created_form.AcceptButton = ok_button;
                user_created_form.CancelButton = cancel_button;
                user_created_form.ClientSize = new Size(396, 107);
                user_created_form.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
                user_created_form.MaximizeBox = false;
                user_created_form.MinimizeBox = false;
                user_created_form.StartPosition = FormStartPosition.CenterScreen;
                user_created_form.Text = InputBoxTitle;

                cancel_button.SetBounds(309, 72, 75, 23);
                ok_button.SetBounds(228, 72, 75, 23);
                prompt_label.SetBounds(9, 20, 372, 13);
                input_textbox.SelectAll();
                input_textbox.SetBounds(12, 36, 372, 20);

                // The width is at least 300, or the label's right edge plus 10 if wider. For
                // example, a label ending at x=381 gives 391, and one ending at 200 gives 300.
                user_created_form.ClientSize = new System.Drawing.Size(Math.Max(300, prompt_label.Right + 10), user_created_form.ClientSize.Height);
                user_created_form.Controls.AddRange(new Control[] {
                        prompt_label,
                        input_textbox,
                        ok_button,
                        cancel_button });

                // Blocks until the user closes the dialog.
                var result = user_created_form.ShowDialog();

                // The text is copied back whichever button closed the dialog, so callers must
                // check the returned result.
                aInputValue = input_textbox.Text;
                return result;
            }
            return System.Windows.Forms.DialogResult.Cancel;
        }
	}
}
