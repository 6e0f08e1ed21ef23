/*
 * Builds a fixed-size About dialog, centred on its parent, with a label and an OK button. As
 * AcceptButton with DialogResult OK, the button closes the dialog on a click or Enter when it is
 * shown modally.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TwainSample
{
	/// <summary>
	/// About box of the TWAIN sample.
	/// </summary>
	public class FormAbout : System.Windows.Forms.Form
	{
		public FormAbout()
		{
			Text = "About TWAIN Sample";
			FormBorderStyle = FormBorderStyle.FixedDialog;
			MaximizeBox = false;
			MinimizeBox = false;
			StartPosition = FormStartPosition.CenterParent;
			ClientSize = new Size(300, 110);
			Label label = new Label();
			// The \n splits the label text over two lines.
			label.Text = "TWAIN Sample\nC# sample of TWAIN capabilities and scanning.";
			label.Location = new Point(12, 12);
			label.Size = new Size(276, 50);
			Button ok = new Button();
			ok.Text = "OK";
			ok.DialogResult = DialogResult.OK;
			ok.Location = new Point(112, 72);
			Controls.Add(label);
			Controls.Add(ok);
			AcceptButton = ok;
		}
	}
}
