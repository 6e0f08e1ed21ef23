/*
 * Runs a modal dialog that collects scan options: an output file path, four scan-area coordinates
 * and whether to show the scanner's user interface. The caller fills the public fields before
 * showing the form. FormScan_Load copies them into the edit boxes, and BTNOK_Click parses them
 * back, checking each in turn and closing with DialogResult.OK only when every check passes.
 * BTNBROWSE_Click picks the output path with a save dialog whose filter follows m_ImageFormat. The
 * Cancel button closes through its own DialogResult without reading the boxes back.
 */
namespace TwainSample
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;

	public class FormScan : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.TextBox EDTFILE;
		/// <summary>
		/// Public so the caller can disable it; when it is disabled, the OK handler skips the
		/// empty-file-name check.
		/// </summary>
		public System.Windows.Forms.Button BTNBROWSE;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label MEASUREMENT;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TextBox EDTLEFT;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label label6;
		private System.Windows.Forms.Button BTNOK;
		private System.Windows.Forms.Button BTNCANCEL;
		private System.Windows.Forms.CheckBox CHKUI;

		/// <summary>
		/// In/out scan-area edges, shown in the units named by szMeasurement. An OK click that
		/// fails validation can still leave earlier fields overwritten.
		/// </summary>
		public float rLeft;
		public float rTop;
		public float rRight;
		public float rBottom;
		public string szFile;
		public string szMeasurement;

		private System.ComponentModel.Container components = null;
		private System.Windows.Forms.TextBox EDTBOTTOM;
		private System.Windows.Forms.TextBox EDTRIGHT;
		private System.Windows.Forms.TextBox EDTTOP;
		/// <summary>
		/// Output only; set from CHKUI on every OK click, even one that fails validation.
		/// </summary>
		public bool bUI;
		/// <summary>
		/// Set by the caller before showing the form; only the Browse handler reads it, to choose
		/// the file filter.
		/// </summary>
		public short m_ImageFormat;

		public FormScan()
		{
			InitializeComponent();
		}

		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(FormScan));
			this.label1 = new System.Windows.Forms.Label();
			this.EDTFILE = new System.Windows.Forms.TextBox();
			this.BTNBROWSE = new System.Windows.Forms.Button();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.EDTBOTTOM = new System.Windows.Forms.TextBox();
			this.label6 = new System.Windows.Forms.Label();
			this.EDTRIGHT = new System.Windows.Forms.TextBox();
			this.label5 = new System.Windows.Forms.Label();
			this.EDTTOP = new System.Windows.Forms.TextBox();
			this.label4 = new System.Windows.Forms.Label();
			this.EDTLEFT = new System.Windows.Forms.TextBox();
			this.label3 = new System.Windows.Forms.Label();
			this.MEASUREMENT = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.BTNOK = new System.Windows.Forms.Button();
			this.BTNCANCEL = new System.Windows.Forms.Button();
			this.CHKUI = new System.Windows.Forms.CheckBox();
			this.groupBox1.SuspendLayout();
			this.SuspendLayout();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(8, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(168, 16);
			this.label1.TabIndex = 0;
			this.label1.Text = "The Output File Path and Name:";
			// 
			// EDTFILE
			// 
			this.EDTFILE.Location = new System.Drawing.Point(8, 32);
			this.EDTFILE.MaxLength = 255;
			this.EDTFILE.Name = "EDTFILE";
			this.EDTFILE.ReadOnly = true;
			this.EDTFILE.Size = new System.Drawing.Size(248, 20);
			this.EDTFILE.TabIndex = 1;
			this.EDTFILE.Text = "";
			// 
			// BTNBROWSE
			// 
			this.BTNBROWSE.Location = new System.Drawing.Point(272, 32);
			this.BTNBROWSE.Name = "BTNBROWSE";
			this.BTNBROWSE.TabIndex = 2;
			this.BTNBROWSE.Text = "Browse...";
			this.BTNBROWSE.Click += new System.EventHandler(this.BTNBROWSE_Click);
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.AddRange(new System.Windows.Forms.Control[] {
																					this.EDTBOTTOM,
																					this.label6,
																					this.EDTRIGHT,
																					this.label5,
																					this.EDTTOP,
																					this.label4,
																					this.EDTLEFT,
																					this.label3,
																					this.MEASUREMENT,
																					this.label2,
																					this.pictureBox1});
			this.groupBox1.Location = new System.Drawing.Point(8, 72);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(344, 176);
			this.groupBox1.TabIndex = 3;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Scan Area";
			// 
			// EDTBOTTOM
			// 
			this.EDTBOTTOM.Location = new System.Drawing.Point(288, 120);
			this.EDTBOTTOM.MaxLength = 7;
			this.EDTBOTTOM.Name = "EDTBOTTOM";
			this.EDTBOTTOM.Size = new System.Drawing.Size(40, 20);
			this.EDTBOTTOM.TabIndex = 10;
			this.EDTBOTTOM.Text = "";
			// 
			// label6
			// 
			this.label6.Location = new System.Drawing.Point(240, 122);
			this.label6.Name = "label6";
			this.label6.Size = new System.Drawing.Size(40, 16);
			this.label6.TabIndex = 9;
			this.label6.Text = "Bottom:";
			// 
			// EDTRIGHT
			// 
			this.EDTRIGHT.Location = new System.Drawing.Point(184, 120);
			this.EDTRIGHT.MaxLength = 7;
			this.EDTRIGHT.Name = "EDTRIGHT";
			this.EDTRIGHT.Size = new System.Drawing.Size(40, 20);
			this.EDTRIGHT.TabIndex = 8;
			this.EDTRIGHT.Text = "";
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(152, 122);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(32, 16);
			this.label5.TabIndex = 7;
			this.label5.Text = "Right:";
			// 
			// EDTTOP
			// 
			this.EDTTOP.Location = new System.Drawing.Point(288, 72);
			this.EDTTOP.MaxLength = 7;
			this.EDTTOP.Name = "EDTTOP";
			this.EDTTOP.Size = new System.Drawing.Size(40, 20);
			this.EDTTOP.TabIndex = 6;
			this.EDTTOP.Text = "";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(256, 74);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(32, 16);
			this.label4.TabIndex = 5;
			this.label4.Text = "Top:";
			// 
			// EDTLEFT
			// 
			this.EDTLEFT.Location = new System.Drawing.Point(184, 72);
			this.EDTLEFT.MaxLength = 7;
			this.EDTLEFT.Name = "EDTLEFT";
			this.EDTLEFT.Size = new System.Drawing.Size(40, 20);
			this.EDTLEFT.TabIndex = 4;
			this.EDTLEFT.Text = "";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(152, 74);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(32, 16);
			this.label3.TabIndex = 3;
			this.label3.Text = "Left:";
			// 
			// MEASUREMENT
			// 
			this.MEASUREMENT.Location = new System.Drawing.Point(232, 32);
			this.MEASUREMENT.Name = "MEASUREMENT";
			this.MEASUREMENT.Size = new System.Drawing.Size(104, 16);
			this.MEASUREMENT.TabIndex = 2;
			this.MEASUREMENT.Text = "Inch";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(152, 32);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(80, 16);
			this.label2.TabIndex = 1;
			this.label2.Text = "Measurement:";
			// 
			// pictureBox1
			// 
			this.pictureBox1.Image = ((System.Drawing.Bitmap)(resources.GetObject("pictureBox1.Image")));
			this.pictureBox1.Location = new System.Drawing.Point(16, 24);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(128, 144);
			this.pictureBox1.TabIndex = 0;
			this.pictureBox1.TabStop = false;
			// 
			// BTNOK
			// 
			this.BTNOK.Location = new System.Drawing.Point(280, 264);
			this.BTNOK.Name = "BTNOK";
			this.BTNOK.TabIndex = 4;
			this.BTNOK.Text = "&OK";
			this.BTNOK.Click += new System.EventHandler(this.BTNOK_Click);
			// 
			// BTNCANCEL
			// 
			this.BTNCANCEL.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.BTNCANCEL.Location = new System.Drawing.Point(184, 264);
			this.BTNCANCEL.Name = "BTNCANCEL";
			this.BTNCANCEL.TabIndex = 5;
			this.BTNCANCEL.Text = "&Cancel";
			// 
			// CHKUI
			// 
			this.CHKUI.Checked = true;
			this.CHKUI.CheckState = System.Windows.Forms.CheckState.Checked;
			this.CHKUI.Location = new System.Drawing.Point(16, 267);
			this.CHKUI.Name = "CHKUI";
			this.CHKUI.Size = new System.Drawing.Size(136, 16);
			this.CHKUI.TabIndex = 6;
			this.CHKUI.Text = "&Display User Interface";
			// 
			// FormScan
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(362, 295);
			this.Controls.AddRange(new System.Windows.Forms.Control[] {
																		  this.CHKUI,
																		  this.BTNCANCEL,
																		  this.BTNOK,
																		  this.groupBox1,
																		  this.BTNBROWSE,
																		  this.EDTFILE,
																		  this.label1});
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FormScan";
			this.ShowInTaskbar = false;
			this.Text = "Scan Options Dialog";
			this.Load += new System.EventHandler(this.FormScan_Load);
			this.groupBox1.ResumeLayout(false);
			this.ResumeLayout(false);

		}

		private void FormScan_Load(object sender, System.EventArgs e)
		{
			// Set up the edit boxes with the values passed in from the main form.
			EDTLEFT.Text     = Convert.ToString(rLeft);
			// Convert.ToString uses the current culture, matching the Convert.ToSingle calls that
			// parse these boxes back.
			EDTTOP.Text      = Convert.ToString(rTop);
			EDTRIGHT.Text    = Convert.ToString(rRight);
			EDTBOTTOM.Text   = Convert.ToString(rBottom);
			EDTFILE.Text     = szFile;

			MEASUREMENT.Text = szMeasurement;
		}

		private void BTNOK_Click(object sender, System.EventArgs e)
		{
			// bUI must be set before the coordinate checks, because the ordering check at the end
			// depends on it.
			if (CHKUI.Checked == true)
			{
				// The "Show User Interface while Scanning" option has
				// been selected.
				bUI = true;
			}
			else
			{
				// The "Show User Interface while Scanning" option has
				// been deselected.
				bUI = false;
			}

			// If the Browse button is enabled then verify that a filename
			// has been entered in the Output File Name field.  If not then
			// alert the user.
			if ((BTNBROWSE.Enabled == true) && (EDTFILE.Text.Length == 0))
			{
				MessageBox.Show("You must enter a file path and name to scan.",
					"TWAIN Sample",
					MessageBoxButtons.OK);
				// The dialog stays open so the user can browse for a file.
				EDTFILE.Focus(); // Set focus back to the edit box.
			}
			else
			{
				// The file path and name are both valid so set the data member
				// with the EDTFILE edit box contents.
				szFile = EDTFILE.Text;
	
				// Check to see if all coordinates are valid numeric values.
				try
				{
					rLeft = Convert.ToSingle(EDTLEFT.Text);
					// A negative value is routed into the same catch as unparsable or empty text
					// (a FormatException), so it gets the same message and focus.
					if (rLeft < 0)
						throw new System.ArgumentNullException();
				}
				catch (Exception)
				{
					MessageBox.Show("The Left coordinate edit box must contain a numeric value.",
						"TWAIN Sample",
						MessageBoxButtons.OK);
					EDTLEFT.Focus();
					return; // Get out of this function since we have a invalid entry.
				}

				try
				{
					rRight = Convert.ToSingle(EDTRIGHT.Text);
					if (rRight < 0)
						throw new System.ArgumentNullException();
				}
				catch (Exception)
				{
					MessageBox.Show("The Right coordinate edit box must contain a numeric value.",
						"TWAIN Sample",
						MessageBoxButtons.OK);
					EDTRIGHT.Focus();
					return; // Get out of this function since we have a invalid entry.
				}

				try
				{
					rTop = Convert.ToSingle(EDTTOP.Text);
					if (rTop < 0)
						throw new System.ArgumentNullException();
				}
				catch (Exception)
				{
					MessageBox.Show("The Top coordinate edit box must contain a numeric value.",
						"TWAIN Sample",
						MessageBoxButtons.OK);
					EDTTOP.Focus();
					return; // Get out of this function since we have a invalid entry.
				}

				try
				{
					rBottom = Convert.ToSingle(EDTBOTTOM.Text);
					if (rBottom < 0)
						throw new System.ArgumentNullException();
				}
				catch (Exception)
				{
					MessageBox.Show("The Bottom coordinate edit box must contain a numeric value.",
						"TWAIN Sample",
						MessageBoxButtons.OK);
					EDTBOTTOM.Focus();
					return; // Get out of this function since we have a invalid entry.
				}

				// Ordering is enforced only when the scanner UI is off. For example, Left 2 and
				// Right 1 pass with the box checked. Left 1 and Right 1 are rejected with it
				// cleared, because equal edges fail the <= test.
				if ((bUI == false) && (rRight <= rLeft || rBottom <= rTop))
				{
					MessageBox.Show("Left Value must be less than right value." + (char)(10) +
						"Top value must be less than bottom value.",
						"TWAIN Sample",
						MessageBoxButtons.OK);
					EDTLEFT.Focus();
					return; // Get out of this function since we have a invalid entry.
				}

				// Exit the Scan Options dialog box with a good return code.
				DialogResult = DialogResult.OK;
				// With DialogResult already OK, the caller's ShowDialog returns OK.
				Close();
			}
		}

		private void BTNBROWSE_Click(object sender, System.EventArgs e)
		{
			// Create a SaveFile dialog and populate its properties
			// depending upon the currently selected image file format.
			SaveFileDialog dlg = new SaveFileDialog();

			// Set the TITLE of the SaveFile dialog.
			dlg.Title = "Specify the Output File";

			// Set the File format to the correct format based upon the
			// current File Format that the user has selected.
			switch (m_ImageFormat)
			{
				// Single- and multi-page TIFF share one filter and extension.
				case TwainConstants.TWFF_TIFF:
				case TwainConstants.TWFF_TIFFMULTI:
					dlg.Filter = "TIFF File Format (*.TIF)|*.TIF|" +
						"All Files (*.*)|*.*";
					dlg.DefaultExt = "tif";
					break;

				case TwainConstants.TWFF_BMP:
					dlg.Filter = "Bitmap File Format (*.BMP)|*.BMP|" +
						"All Files (*.*)|*.*";
					dlg.DefaultExt = "bmp";
					break;

				case TwainConstants.TWFF_JPEG:
					dlg.Filter = "JPEG File Format (*.JPG)|*.JPG|" +
						"All Files (*.*)|*.*";
					dlg.DefaultExt = "jpg";
					break;

				case TwainConstants.TWFF_PNG:
					dlg.Filter = "PNG File Format (*.PNG)|*.PNG|" +
						"All Files (*.*)|*.*";
					dlg.DefaultExt = "png";
					break;

				// Any format not listed above falls back to the BMP filter.
				default:// Default
					dlg.Filter = "Bitmap File Format (*.BMP)|*.BMP|" +
						"All Files (*.*)|*.*";
					dlg.DefaultExt = "bmp";
					break;
			}

			// Require that the chosen path exists.
			dlg.CheckPathExists = true;

			// Display the created dialog.
			if (dlg.ShowDialog() == DialogResult.OK)
			{
				// The user selected an option, so pop that option into
				// the FILE edit box.
				EDTFILE.Text = dlg.FileName;
			}
			// EDTFILE changes only when the user confirms, and the dialog is disposed on either
			// outcome.
			dlg.Dispose();
		}
	}
}
