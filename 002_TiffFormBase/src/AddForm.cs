/*
 * A dialog that collects a TIFF tag's ID, type and values, checks each entry as it is typed, and
 * adds the tag to an image through an ActiveX TIFF control. The text-change handlers reject bad
 * input by clearing the box that holds it, and they keep the read-only count box in step with the
 * values. OKButton_Click maps the chosen type name to TiffForm.TiffFieldType and builds a flat
 * array of longs, with one pair per value for RATIONAL. After the user confirms, it writes the
 * values one by one, or as a single string for ASCII. It reads TiffForm.fileName and
 * TiffForm.imageNumber as shared state.
 */
namespace TiffFormBase 
{
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;

	/// <summary>
	/// Summary description for AddForm.
	/// </summary>
	public class AddForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.Button OKButton;
		private System.Windows.Forms.Label TagIDLabel;
		private System.Windows.Forms.Label TagTypeLabel;
		private System.Windows.Forms.Label TagCountLabel;
		private System.Windows.Forms.Label TagValuesLabel;
		private System.Windows.Forms.Label RationalSecondLabel;
		private System.Windows.Forms.ComboBox TagTypeCombo;
		private System.Windows.Forms.TextBox TagIDTextBox;
		private System.Windows.Forms.TextBox TagCountTextBox;
		private System.Windows.Forms.TextBox TagValuesTextBox;
		private System.Windows.Forms.TextBox RationalSecondTextBox;
		private System.Windows.Forms.Button Cancelbutton;
		/// <summary>
		/// Small ActiveX control that does the actual tag writing; it is only called from
		/// OKButton_Click.
		/// </summary>
		private AxBITIFFLib.AxBITiff BITiff1;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components = null;
		public AddForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			// The count box is disabled in the designer, so only the value handlers change it.
			// Value entry stays disabled until a tag ID has been typed.
			TagCountTextBox.Text = "0";
			TagIDTextBox.Text = "";
			TagTypeCombo.Items.Add("BYTE");
			TagTypeCombo.Items.Add("ASCII");
			TagTypeCombo.Items.Add("SHORT");
			TagTypeCombo.Items.Add("LONG");
			TagTypeCombo.Items.Add("RATIONAL");
            // BYTE is the default type, so values are checked against the byte range until another
            // type is chosen.
            TagTypeCombo.Text = "BYTE";
			TagValuesTextBox.Text = "";
			RationalSecondTextBox.Text = "";
			RationalSecondTextBox.Enabled = false;
			TagValuesTextBox.Enabled = false ;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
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

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(AddForm));
			this.TagTypeCombo = new System.Windows.Forms.ComboBox();
			this.TagIDTextBox = new System.Windows.Forms.TextBox();
			this.TagCountTextBox = new System.Windows.Forms.TextBox();
			this.TagValuesTextBox = new System.Windows.Forms.TextBox();
			this.RationalSecondTextBox = new System.Windows.Forms.TextBox();
			this.OKButton = new System.Windows.Forms.Button();
			this.Cancelbutton = new System.Windows.Forms.Button();
			this.TagIDLabel = new System.Windows.Forms.Label();
			this.TagTypeLabel = new System.Windows.Forms.Label();
			this.TagCountLabel = new System.Windows.Forms.Label();
			this.TagValuesLabel = new System.Windows.Forms.Label();
			this.RationalSecondLabel = new System.Windows.Forms.Label();
			this.BITiff1 = new AxBITIFFLib.AxBITiff();
			((System.ComponentModel.ISupportInitialize)(this.BITiff1)).BeginInit();
			this.SuspendLayout();
			// 
			// TagTypeCombo
			// 
			this.TagTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.TagTypeCombo.Location = new System.Drawing.Point(168, 32);
			this.TagTypeCombo.Name = "TagTypeCombo";
			this.TagTypeCombo.Size = new System.Drawing.Size(128, 21);
			this.TagTypeCombo.TabIndex = 0;
			this.TagTypeCombo.SelectedValueChanged += new System.EventHandler(this.TagTypeCombo_SelectedValueChanged);
			// 
			// TagIDTextBox
			// 
			this.TagIDTextBox.Location = new System.Drawing.Point(16, 32);
			this.TagIDTextBox.MaxLength = 5;
			this.TagIDTextBox.Name = "TagIDTextBox";
			this.TagIDTextBox.Size = new System.Drawing.Size(96, 20);
			this.TagIDTextBox.TabIndex = 1;
			this.TagIDTextBox.Text = "textBox1";
			this.TagIDTextBox.TextChanged += new System.EventHandler(this.TagIDTextBox_TextChanged);
			this.TagIDTextBox.Leave += new System.EventHandler(this.TagIDTextBox_Leave);
			// 
			// TagCountTextBox
			// 
			this.TagCountTextBox.Enabled = false;
			this.TagCountTextBox.Location = new System.Drawing.Point(16, 96);
			this.TagCountTextBox.Name = "TagCountTextBox";
			this.TagCountTextBox.Size = new System.Drawing.Size(96, 20);
			this.TagCountTextBox.TabIndex = 2;
			this.TagCountTextBox.Text = "textBox2";
			// 
			// TagValuesTextBox
			// 
			this.TagValuesTextBox.Location = new System.Drawing.Point(16, 152);
			this.TagValuesTextBox.Multiline = true;
			this.TagValuesTextBox.Name = "TagValuesTextBox";
			this.TagValuesTextBox.Size = new System.Drawing.Size(216, 160);
			this.TagValuesTextBox.TabIndex = 3;
			this.TagValuesTextBox.Text = "textBox3";
			this.TagValuesTextBox.TextChanged += new System.EventHandler(this.TagValuesTextBox_TextChanged);
			// 
			// RationalSecondTextBox
			// 
			this.RationalSecondTextBox.Location = new System.Drawing.Point(240, 152);
			this.RationalSecondTextBox.Multiline = true;
			this.RationalSecondTextBox.Name = "RationalSecondTextBox";
			this.RationalSecondTextBox.Size = new System.Drawing.Size(216, 160);
			this.RationalSecondTextBox.TabIndex = 4;
			this.RationalSecondTextBox.Text = "textBox4";
			this.RationalSecondTextBox.TextChanged += new System.EventHandler(this.RationalSecondTextBox_TextChanged);
			// 
			// OKButton
			// 
			this.OKButton.Location = new System.Drawing.Point(376, 24);
			this.OKButton.Name = "OKButton";
			this.OKButton.Size = new System.Drawing.Size(80, 24);
			this.OKButton.TabIndex = 5;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
			// 
			// Cancelbutton
			// 
			this.Cancelbutton.Location = new System.Drawing.Point(376, 64);
			this.Cancelbutton.Name = "Cancelbutton";
			this.Cancelbutton.Size = new System.Drawing.Size(80, 24);
			this.Cancelbutton.TabIndex = 6;
			this.Cancelbutton.Text = "Cancel";
			this.Cancelbutton.Click += new System.EventHandler(this.Cancelbutton_Click);
			// 
			// TagIDLabel
			// 
			this.TagIDLabel.Location = new System.Drawing.Point(16, 16);
			this.TagIDLabel.Name = "TagIDLabel";
			this.TagIDLabel.Size = new System.Drawing.Size(88, 16);
			this.TagIDLabel.TabIndex = 7;
			this.TagIDLabel.Text = "Tag ID:";
			// 
			// TagTypeLabel
			// 
			this.TagTypeLabel.Location = new System.Drawing.Point(168, 16);
			this.TagTypeLabel.Name = "TagTypeLabel";
			this.TagTypeLabel.Size = new System.Drawing.Size(112, 16);
			this.TagTypeLabel.TabIndex = 8;
			this.TagTypeLabel.Text = "Tag type:";
			// 
			// TagCountLabel
			// 
			this.TagCountLabel.Location = new System.Drawing.Point(16, 80);
			this.TagCountLabel.Name = "TagCountLabel";
			this.TagCountLabel.Size = new System.Drawing.Size(88, 16);
			this.TagCountLabel.TabIndex = 9;
			this.TagCountLabel.Text = "Tag Count:";
			// 
			// TagValuesLabel
			// 
			this.TagValuesLabel.Location = new System.Drawing.Point(16, 136);
			this.TagValuesLabel.Name = "TagValuesLabel";
			this.TagValuesLabel.Size = new System.Drawing.Size(96, 16);
			this.TagValuesLabel.TabIndex = 10;
			this.TagValuesLabel.Text = "Tag Values:";
			// 
			// RationalSecondLabel
			// 
			this.RationalSecondLabel.Location = new System.Drawing.Point(240, 136);
			this.RationalSecondLabel.Name = "RationalSecondLabel";
			this.RationalSecondLabel.Size = new System.Drawing.Size(136, 16);
			this.RationalSecondLabel.TabIndex = 11;
			this.RationalSecondLabel.Text = "Rational second values:";
			// 
			// BITiff1
			// 
			this.BITiff1.Enabled = true;
			this.BITiff1.Location = new System.Drawing.Point(216, 88);
			this.BITiff1.Name = "BITiff1";
			((System.Windows.Forms.AxHost)(this.BITiff1)).OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("BITiff1.OcxState")));
			this.BITiff1.Size = new System.Drawing.Size(16, 15);
			this.BITiff1.TabIndex = 12;
			// 
			// AddForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(474, 335);
			this.Controls.Add(this.BITiff1);
			this.Controls.Add(this.RationalSecondLabel);
			this.Controls.Add(this.TagValuesLabel);
			this.Controls.Add(this.TagCountLabel);
			this.Controls.Add(this.TagTypeLabel);
			this.Controls.Add(this.TagIDLabel);
			this.Controls.Add(this.Cancelbutton);
			this.Controls.Add(this.OKButton);
			this.Controls.Add(this.RationalSecondTextBox);
			this.Controls.Add(this.TagValuesTextBox);
			this.Controls.Add(this.TagCountTextBox);
			this.Controls.Add(this.TagIDTextBox);
			this.Controls.Add(this.TagTypeCombo);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.Name = "AddForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "Add Tag";
			((System.ComponentModel.ISupportInitialize)(this.BITiff1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

        private void Cancelbutton_Click(object sender, System.EventArgs e)
        {
            this.Close();	
        }

        private void TagIDTextBox_TextChanged(object sender, System.EventArgs e)
		{
			if (!TagIDTextBox.Text.Equals(""))
			{
				// Each keystroke re-runs this check, so testing the last character catches a bad
				// character as it is typed, and TryParse checks the whole text. For example, "12a"
				// fails on 'a' and the box is cleared.
				char last = TagIDTextBox.Text[TagIDTextBox.Text.Length - 1];
				if (last < '0' || last > '9' || !long.TryParse(TagIDTextBox.Text, out _))
				{
					MessageBox.Show("Invalid input data", "Error");
					TagIDTextBox.Text = "";
					return;
				}
				else
				{
					TagValuesTextBox.Enabled = true;
				}
				// MaxLength is 5, so an ID such as "70000" can be typed; it fails here and the box
				// is cleared.
				if (Convert.ToInt64(TagIDTextBox.Text) > 65535)
				{
					MessageBox.Show("The TagId must be smaller than 65536", "Error");
					TagIDTextBox.Text = "";
				}
			}
        }

        private void TagValuesTextBox_TextChanged(object sender, System.EventArgs e)
		{
			// Every line is checked again on each change. Any failure clears the whole box, which
			// raises this handler again; with empty text it returns at once.
			for (int i = 0; i < TagValuesTextBox.Lines.Length; i++)
			{
				if (TagValuesTextBox.Text.Equals(""))
				{
					return;
				}
				// A blank line is skipped: it holds no value and is not counted.
				if (TagValuesTextBox.Lines[i].Equals(""))
				{
					continue;
				}
				// ASCII accepts any text, while the other types must hold a whole number on each line.
				if (!TagTypeCombo.Text.Equals("ASCII"))
				{
					// A line such as "12x" or "5 " fails the last-character test even though it
					// starts with digits.
					char tmp = TagValuesTextBox.Lines[i][TagValuesTextBox.Lines[i].Length - 1];
					if (tmp < '0' || tmp > '9' || !long.TryParse(TagValuesTextBox.Lines[i], out _))
					{
						MessageBox.Show("Invalid input data", "Error");
						TagValuesTextBox.Text = "";
						return;
					}
				}
				switch (TagTypeCombo.Text)
				{
					case "BYTE":
						if (Convert.ToInt64(TagValuesTextBox.Lines[i]) > 255)
						{
							MessageBox.Show("This tag can't greater than 255", "TIFF TAG C# Sample");
							TagValuesTextBox.Text = "";
						}
						break;
					case "ASCII":
						// For ASCII the count is the full text length, line breaks included. For
						// example, "ab", a line break and then "cd" gives 6.
						TagCountTextBox.Text = TagValuesTextBox.Text.Length.ToString();
						break;
					case "SHORT":
						if (Convert.ToInt64(TagValuesTextBox.Lines[i]) > 65535)
						{
							MessageBox.Show("This tag can't greater than 65535", "TIFF TAG C# Sample");
							TagValuesTextBox.Text = "";
						}
						break;
					case "LONG":
						// 4294967295 is the largest unsigned 32-bit value.
						if (Convert.ToInt64(TagValuesTextBox.Lines[i]) > 4294967295)					
						{
							MessageBox.Show("This tag can't greater than 4294967295", "TIFF TAG C# Sample");
							TagValuesTextBox.Text = "";
						}
						break;
					case "RATIONAL":
						if (Convert.ToInt64(TagValuesTextBox.Lines[i]) > 4294967295)					
						{
							MessageBox.Show("This tag can't greater than 4294967295", "TIFF TAG C# Sample");
							TagValuesTextBox.Text = "";
						}
						break;
					default:
						break;
				}
			}
			// For numeric types the count is the number of non-blank lines, so "1", "", "3" gives
			// 2. OKButton_Click uses this count to size the value array.
			int count = 0;
			if (!TagTypeCombo.Text.Equals("ASCII"))
			{
				for (int i = 0; i < TagValuesTextBox.Lines.Length; i++)
				{
					if (!TagValuesTextBox.Lines[i].Equals(""))
					{
						count++;
					}
				}
				TagCountTextBox.Text = count.ToString();
			}
		}

        /// <summary>
        /// Values that were checked against the old type may not fit the new one, so both value
        /// boxes are cleared. The second box is enabled only for RATIONAL.
        /// </summary>
        private void TagTypeCombo_SelectedValueChanged(object sender, System.EventArgs e)
		{
			if (TagTypeCombo.Text.Equals("RATIONAL"))
			{
				RationalSecondTextBox.Enabled = true;
			}
			else
			{
				RationalSecondTextBox.Enabled = false;
			}
			TagValuesTextBox.Text = "";
			RationalSecondTextBox.Text = "";
        }

        /// <summary>
        /// The enabled state is set again on leaving, so clearing the ID and tabbing away disables
        /// value entry.
        /// </summary>
        private void TagIDTextBox_Leave(object sender, System.EventArgs e)
		{
			if (TagIDTextBox.Text.Equals(""))
			{
				TagValuesTextBox.Enabled = false;
			}
			else
			{
				TagValuesTextBox.Enabled = true;
			}
        }

        /// <summary>
        /// Second values get the same per-line checks as the first values, but the count is not
        /// updated. OKButton_Click pairs the two boxes by line index.
        /// </summary>
        private void RationalSecondTextBox_TextChanged(object sender, System.EventArgs e)
        {
            for (int i = 0; i < RationalSecondTextBox.Lines.Length; i++)
			{
				if (RationalSecondTextBox.Text.Equals(""))
				{
					return;
				}
				if (RationalSecondTextBox.Lines[i].Equals(""))
				{
					continue;
				}
				char tmp = RationalSecondTextBox.Lines[i][RationalSecondTextBox.Lines[i].Length - 1];
				if (tmp < '0' || tmp > '9' || !long.TryParse(RationalSecondTextBox.Lines[i], out _))
				{
					MessageBox.Show("Invalid input data", "Error");
					RationalSecondTextBox.Text = "";
					return;
				}
				if (Convert.ToInt64(RationalSecondTextBox.Lines[i]) > 4294967295)					
				{
					MessageBox.Show("This tag can't greater than 4294967295", "TIFF TAG C# Sample");
					RationalSecondTextBox.Text = "";
				}
			}
        }

        private void OKButton_Click(object sender, System.EventArgs e)
        {
            // This default is kept if no case in the switch matches.
            int tmpType = 1;
			// Nothing is written if the ID or the values are empty, but the dialog still closes at
			// the end.
			if (!TagIDTextBox.Text.Equals("") && !TagValuesTextBox.Text.Equals(""))
			{ 
				switch (TagTypeCombo.Text)
				{
					case "BYTE":
						tmpType = (int)TiffFormBase.TiffForm.TiffFieldType.TIFF_BYTE;
						break;
					case "ASCII":
						tmpType = (int)TiffFormBase.TiffForm.TiffFieldType.TIFF_ASCII;
						break;
					case "SHORT":
						tmpType = (int)TiffFormBase.TiffForm.TiffFieldType.TIFF_SHORT;
						break;
					case "LONG":
						tmpType = (int)TiffFormBase.TiffForm.TiffFieldType.TIFF_LONG;
						break;
					case "RATIONAL":
						tmpType = (int)TiffFormBase.TiffForm.TiffFieldType.TIFF_RATIONAL;
						break;
					default:
						break;
				}
				long[] tagValuesLong;
				// The count is of the lines that hold a value, so blank lines are passed over.
				string[] lines = Array.FindAll(TagValuesTextBox.Lines, line => line != "");
				if (tmpType == (int)TiffForm.TiffFieldType.TIFF_RATIONAL)
				{
					// RATIONAL uses two slots per value: the first value goes at even index j and
					// the second at j+1. For example, a count of 3 gives 6 longs.
					tagValuesLong = new long[2 * Convert.ToInt64(TagCountTextBox.Text)];
				}
				else
				{
					tagValuesLong = new long[Convert.ToInt64(TagCountTextBox.Text)];
				}
				// For ASCII the array is left unfilled, because the text is passed whole to
				// AddStringTag.
				if (tmpType != (int)TiffForm.TiffFieldType.TIFF_ASCII && tmpType != (int)TiffForm.TiffFieldType.TIFF_RATIONAL)
				{
					for (int i = 0; i < Convert.ToInt64(TagCountTextBox.Text); i++)
					{
						tagValuesLong[i] = Convert.ToInt64(lines[i]);
					}
				}
				else
				{
					if (tmpType == (int)TiffForm.TiffFieldType.TIFF_RATIONAL)
					{
						int j = 0;
						for (int i = 0; i < Convert.ToInt64(TagCountTextBox.Text); i++)
						{
							tagValuesLong[j] = Convert.ToInt64(lines[i]);
							// Second values are matched by raw index in
							// RationalSecondTextBox.Lines, which still includes blank lines, while
							// first values come from the filtered lines. A missing or blank second
							// line becomes 0. For example, first values "1" and "2" with second
							// value "5" give {1,5,2,0}.
							if (i < RationalSecondTextBox.Lines.Length)
							{
								if (RationalSecondTextBox.Lines[i].Equals(""))
								{
									tagValuesLong[j + 1] = 0;
								}
								else
								{
									tagValuesLong[j + 1] = Convert.ToInt64(RationalSecondTextBox.Lines[i]);
								}
							}
							else
							{
								tagValuesLong[j + 1] = 0;
							}
							j = j + 2;
						}
					}
				}
				DialogResult dialogResult = MessageBox.Show(this, "Are you sure you want to add this tag to the image?", "TIFF Tag C# Sample", MessageBoxButtons.OKCancel);
				bool isSuccessed = false;
				if (dialogResult == DialogResult.OK)
				{
					if (tmpType != (int)TiffForm.TiffFieldType.TIFF_ASCII)
					{
						// The control's tag array is created with the flat length, filled by one
						// AddNumericTagValue call per value, and then destroyed. The loop stops at
						// the first failed call, but DestroyTagArray still runs. One is subtracted
						// from TiffForm.imageNumber before it is passed.
						BITiff1.CreateTagArray(tagValuesLong.Length);
						for (int i = 0; i < tagValuesLong.Length; i++)
						{
							isSuccessed = BITiff1.AddNumericTagValue(TiffForm.fileName, (short)(TiffForm.imageNumber - 1), Convert.ToInt32(TagIDTextBox.Text), (short)tmpType, (int)tagValuesLong[i]);
							if (isSuccessed == false)
							{
								MessageBox.Show(this, "Can\'t modified this tag", "TIFF Tag C# Sample", MessageBoxButtons.OK);
								break;
							}
						}
						BITiff1.DestroyTagArray();
					}
					else
					{
						isSuccessed = BITiff1.AddStringTag(TiffForm.fileName, (short)(TiffForm.imageNumber - 1), Convert.ToInt32(TagIDTextBox.Text), TagValuesTextBox.Text);
						if (isSuccessed == false)
						{
							MessageBox.Show(this, "Can\'t modified this tag", "TIFF Tag C# Sample", MessageBoxButtons.OK);
						}
					}
				}
			}
			// The dialog closes whatever the outcome, including when the user cancels at the
			// confirmation box.
			this.Hide();
			Close();
        }
    }
}
