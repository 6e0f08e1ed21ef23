using System;
using System.Drawing;
using System.Windows.Forms;

namespace TwainSample
{
	/// <summary>
	/// Batch scan options: the scan options of FormScan, plus the number of pages, the
	/// compression of the pages and whether they go into one multi-page file. The caller fills
	/// the public fields before showing it and reads them after OK.
	/// </summary>
	public class FormBatchScan : FormScan
	{
		public ComboBox CBCOMPRESSION;
		public CheckBox CHKSCANMULTIPAGE;
		private NumericUpDown EDTNUMOFPAGES;

		/// <summary>The compression, as the TWCP_ value the combo box lists in this order.</summary>
		private static readonly int[] Compressions = { 0, 1, 2, 5 };
		public int ImageComp;
		public bool m_bHWBatchScan;
		public bool MultiPage;
		public int NumOfPages;

		public FormBatchScan()
		{
			Text = "Batch Scan Options";
			ClientSize = new Size(362, 385);
			foreach (Control control in Controls)
				if (control.Top >= 260)
					control.Top += 90;

			Label label = new Label();
			label.Text = "Number of pages:";
			label.Location = new Point(16, 272);
			label.Size = new Size(110, 20);
			// At least one page: the box takes no other value.
			EDTNUMOFPAGES = new NumericUpDown();
			EDTNUMOFPAGES.Location = new Point(130, 270);
			EDTNUMOFPAGES.Minimum = 1;
			EDTNUMOFPAGES.Maximum = 9999;
			Label compLabel = new Label();
			compLabel.Text = "Compression:";
			compLabel.Location = new Point(16, 300);
			compLabel.Size = new Size(110, 20);
			CBCOMPRESSION = new ComboBox();
			CBCOMPRESSION.DropDownStyle = ComboBoxStyle.DropDownList;
			CBCOMPRESSION.Items.AddRange(new object[] { "None", "PackBits", "CCITT Group 3", "CCITT Group 4" });
			CBCOMPRESSION.Location = new Point(130, 298);
			CHKSCANMULTIPAGE = new CheckBox();
			CHKSCANMULTIPAGE.Text = "Scan into one multi-page file";
			CHKSCANMULTIPAGE.Location = new Point(16, 326);
			CHKSCANMULTIPAGE.Size = new Size(250, 20);
			Controls.AddRange(new Control[] { label, EDTNUMOFPAGES, compLabel, CBCOMPRESSION, CHKSCANMULTIPAGE });

			Load += new EventHandler(FormBatchScan_Load);
			FormClosing += new FormClosingEventHandler(FormBatchScan_FormClosing);
		}

		private void FormBatchScan_Load(object sender, EventArgs e)
		{
			CBCOMPRESSION.SelectedIndex = Math.Max(0, Array.IndexOf(Compressions, ImageComp));
		}

		/// <summary>FormScan's OK has checked the area and the file; the batch settings are read here.</summary>
		private void FormBatchScan_FormClosing(object sender, FormClosingEventArgs e)
		{
			if (DialogResult != DialogResult.OK)
				return;
			NumOfPages = (int)EDTNUMOFPAGES.Value;
			ImageComp = Compressions[CBCOMPRESSION.SelectedIndex];
			MultiPage = CHKSCANMULTIPAGE.Checked;
		}
	}
}
