using System;
using System.Drawing;
using System.Windows.Forms;

namespace TwainSample
{
	/// <summary>
	/// Shows a scanned page: the caller sets BiDisp.hDib and shows the form.
	/// </summary>
	public class FormShowImage : System.Windows.Forms.Form
	{
		public AxBIDISPLib.AxBIDisp BiDisp;

		public FormShowImage()
		{
			Text = "Scanned Image";
			ClientSize = new Size(500, 600);
			BiDisp = new AxBIDISPLib.AxBIDisp();
			BiDisp.Dock = DockStyle.Fill;
			BiDisp.ScaleMode = BIDISPLib.enumScaleMode.DISPLAY_WINDOW;
			Controls.Add(BiDisp);
		}
	}
}
