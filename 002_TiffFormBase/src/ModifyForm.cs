/*
 * Dialog that edits one TIFF tag chosen in TiffForm, whose static fields give the file, image, ID,
 * type and count. The constructor loads the current values through BITiff1 as one line per value,
 * with RATIONAL pairs split across two boxes. The TextChanged handlers check each edit and keep
 * TagCountTextBox in step with the values, and changing the type clears both value boxes. OK turns
 * the lines into an array sized from that count, asks for confirmation and writes the tag back
 * through BITiff1; Cancel closes without writing.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;


namespace TiffFormBase
{
	/// <summary>
	/// Summary description for ModifyForm.
	/// </summary>
	public class ModifyForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// Hosted tag control that both reads the current values and writes the new ones back.
		/// </summary>
		private AxBITIFFLib.AxBITiff BITiff1;
		private System.Windows.Forms.Label RationalSecondLabel;
		private System.Windows.Forms.Label TagValuesLabel;
		private System.Windows.Forms.Label TagCountLabel;
		private System.Windows.Forms.Label TagTypeLabel;
		private System.Windows.Forms.Label TagIDLabel;
		private System.Windows.Forms.Button Cancelbutton;
		private System.Windows.Forms.Button OKButton;
		private System.Windows.Forms.TextBox RationalSecondTextBox;
		private System.Windows.Forms.TextBox TagValuesTextBox;
		/// <summary>
		/// Disabled for the user. Its text is set by TagValuesTextBox_TextChanged, and
		/// OKButton_Click reads one filtered line per counted value, so it must match the non-empty
		/// lines.
		/// </summary>
		private System.Windows.Forms.TextBox TagCountTextBox;
		private System.Windows.Forms.TextBox TagIDTextBox;
		private System.Windows.Forms.ComboBox TagTypeCombo;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components;

		public ModifyForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

			//
            // Fill the combobox of tag types and the textboxes of tag counts and tag data
			//
			TagCountTextBox.Text = TiffForm.tagDataCount.ToString();
			TagIDTextBox.Text = TiffForm.tagID.ToString();
			TagTypeCombo.Items.Add("BYTE");
			TagTypeCombo.Items.Add("ASCII");
			TagTypeCombo.Items.Add("SHORT");
			TagTypeCombo.Items.Add("LONG");
			TagTypeCombo.Items.Add("RATIONAL");
			// The type is set before the values because changing the combo's item runs
			// TagTypeCombo_SelectedIndexChanged, which empties both value boxes.
			TagTypeCombo.Text = TiffForm.tagTypeS;
			TagValuesTextBox.Text = "";
			RationalSecondTextBox.Text = "";
            // Only RATIONAL uses the second box, so it is turned off here and turned back on in
            // the RATIONAL branch.
            RationalSecondTextBox.Enabled = false;
			if(TagTypeCombo.Text.Equals("RATIONAL") || TagTypeCombo.Text.Equals("ASCII")){
				if(TagTypeCombo.Text.Equals("RATIONAL")){
                    RationalSecondTextBox.Enabled = true;
					// The control returns RATIONAL values as a flat list of pairs. Even indexes go
					// to the first box and odd ones to the second; for example, count 2 reads
					// indexes 0 to 3, putting 0 and 2 in strValues and 1 and 3 in strValues2.
					long[] tmpValues = new long[TiffForm.tagDataCount*2];
					String[] strValues = new String[tmpValues.Length/2];
					String[] strValues2 = new String[tmpValues.Length/2];
					for(int i=0;i<tmpValues.Length;i++){
						tmpValues[i] = BITiff1.getNumericTagValue(TiffForm.fileName, (short)(TiffForm.imageNumber-1), TiffForm.tagID, i);
						if(i%2==0)
							strValues[i/2] = tmpValues[i].ToString();
						else
							strValues2[i/2] = tmpValues[i].ToString();
					}
					TagValuesTextBox.Lines = strValues;
					RationalSecondTextBox.Lines = strValues2;
				}else
					TagValuesTextBox.Text = BITiff1.GetStringTag(TiffForm.fileName, (short)(TiffForm.imageNumber-1), TiffForm.tagID);
			}else{
				long[] tmpValues = new long[TiffForm.tagDataCount];
				String[] strValues = new String[tmpValues.Length];
				for(int i=0;i<tmpValues.Length;i++){
					tmpValues[i] = BITiff1.getNumericTagValue(TiffForm.fileName, (short)(TiffForm.imageNumber-1), TiffForm.tagID, i);
					strValues[i] = tmpValues[i].ToString();
				}
				TagValuesTextBox.Lines = strValues;
			}
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if(components != null)
					components.Dispose();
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
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(ModifyForm));
            this.BITiff1 = new AxBITIFFLib.AxBITiff();
			this.RationalSecondLabel = new System.Windows.Forms.Label();
			this.TagValuesLabel = new System.Windows.Forms.Label();
			this.TagCountLabel = new System.Windows.Forms.Label();
			this.TagTypeLabel = new System.Windows.Forms.Label();
			this.TagIDLabel = new System.Windows.Forms.Label();
			this.Cancelbutton = new System.Windows.Forms.Button();
			this.OKButton = new System.Windows.Forms.Button();
			this.RationalSecondTextBox = new System.Windows.Forms.TextBox();
			this.TagValuesTextBox = new System.Windows.Forms.TextBox();
			this.TagCountTextBox = new System.Windows.Forms.TextBox();
			this.TagIDTextBox = new System.Windows.Forms.TextBox();
			this.TagTypeCombo = new System.Windows.Forms.ComboBox();
            ((System.ComponentModel.ISupportInitialize)(this.BITiff1)).BeginInit();
			this.SuspendLayout();
            // 
            // BITiff1
            // 
            this.BITiff1.Enabled = true;
            this.BITiff1.Location = new System.Drawing.Point(208, 96);
            this.BITiff1.Name = "BITiff1";
            this.BITiff1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("BITiff1.OcxState")));
            this.BITiff1.Size = new System.Drawing.Size(16, 15);
            this.BITiff1.TabIndex = 25;
			// 
			// RationalSecondLabel
			// 
			this.RationalSecondLabel.Location = new System.Drawing.Point(240, 136);
			this.RationalSecondLabel.Name = "RationalSecondLabel";
			this.RationalSecondLabel.Size = new System.Drawing.Size(136, 16);
			this.RationalSecondLabel.TabIndex = 24;
			this.RationalSecondLabel.Text = "Rational second values:";
			// 
			// TagValuesLabel
			// 
			this.TagValuesLabel.Location = new System.Drawing.Point(16, 136);
			this.TagValuesLabel.Name = "TagValuesLabel";
			this.TagValuesLabel.Size = new System.Drawing.Size(96, 16);
			this.TagValuesLabel.TabIndex = 23;
			this.TagValuesLabel.Text = "Tag Values:";
			// 
			// TagCountLabel
			// 
			this.TagCountLabel.Location = new System.Drawing.Point(16, 80);
			this.TagCountLabel.Name = "TagCountLabel";
			this.TagCountLabel.Size = new System.Drawing.Size(88, 16);
			this.TagCountLabel.TabIndex = 22;
			this.TagCountLabel.Text = "Tag Count:";
			// 
			// TagTypeLabel
			// 
			this.TagTypeLabel.Location = new System.Drawing.Point(168, 16);
			this.TagTypeLabel.Name = "TagTypeLabel";
			this.TagTypeLabel.Size = new System.Drawing.Size(112, 16);
			this.TagTypeLabel.TabIndex = 21;
			this.TagTypeLabel.Text = "Tag type:";
			// 
			// TagIDLabel
			// 
			this.TagIDLabel.Location = new System.Drawing.Point(16, 16);
			this.TagIDLabel.Name = "TagIDLabel";
			this.TagIDLabel.Size = new System.Drawing.Size(88, 16);
			this.TagIDLabel.TabIndex = 20;
			this.TagIDLabel.Text = "Tag ID:";
			// 
			// Cancelbutton
			// 
			this.Cancelbutton.Location = new System.Drawing.Point(376, 64);
			this.Cancelbutton.Name = "Cancelbutton";
			this.Cancelbutton.Size = new System.Drawing.Size(80, 24);
			this.Cancelbutton.TabIndex = 19;
			this.Cancelbutton.Text = "Cancel";
			this.Cancelbutton.Click += new System.EventHandler(this.Cancelbutton_Click);
			// 
			// OKButton
			// 
			this.OKButton.Location = new System.Drawing.Point(376, 24);
			this.OKButton.Name = "OKButton";
			this.OKButton.Size = new System.Drawing.Size(80, 24);
			this.OKButton.TabIndex = 18;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
			// 
			// RationalSecondTextBox
			// 
			this.RationalSecondTextBox.Location = new System.Drawing.Point(240, 152);
			this.RationalSecondTextBox.Multiline = true;
			this.RationalSecondTextBox.Name = "RationalSecondTextBox";
			this.RationalSecondTextBox.Size = new System.Drawing.Size(216, 160);
			this.RationalSecondTextBox.TabIndex = 17;
			this.RationalSecondTextBox.Text = "textBox4";
			this.RationalSecondTextBox.TextChanged += new System.EventHandler(this.RationalSecondTextBox_TextChanged);
			// 
			// TagValuesTextBox
			// 
			this.TagValuesTextBox.Location = new System.Drawing.Point(16, 152);
			this.TagValuesTextBox.Multiline = true;
			this.TagValuesTextBox.Name = "TagValuesTextBox";
			this.TagValuesTextBox.Size = new System.Drawing.Size(216, 160);
			this.TagValuesTextBox.TabIndex = 16;
			this.TagValuesTextBox.Text = "textBox3";
			this.TagValuesTextBox.TextChanged += new System.EventHandler(this.TagValuesTextBox_TextChanged);
			// 
			// TagCountTextBox
			// 
			this.TagCountTextBox.Enabled = false;
			this.TagCountTextBox.Location = new System.Drawing.Point(16, 96);
			this.TagCountTextBox.Name = "TagCountTextBox";
			this.TagCountTextBox.Size = new System.Drawing.Size(96, 20);
			this.TagCountTextBox.TabIndex = 15;
			this.TagCountTextBox.Text = "textBox2";
			// 
			// TagIDTextBox
			// 
			this.TagIDTextBox.Enabled = false;
			this.TagIDTextBox.Location = new System.Drawing.Point(16, 32);
			this.TagIDTextBox.MaxLength = 5;
			this.TagIDTextBox.Name = "TagIDTextBox";
			this.TagIDTextBox.Size = new System.Drawing.Size(96, 20);
			this.TagIDTextBox.TabIndex = 14;
			this.TagIDTextBox.Text = "textBox1";
			// 
			// TagTypeCombo
			// 
			this.TagTypeCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.TagTypeCombo.Location = new System.Drawing.Point(168, 32);
			this.TagTypeCombo.Name = "TagTypeCombo";
			this.TagTypeCombo.Size = new System.Drawing.Size(128, 21);
			this.TagTypeCombo.TabIndex = 13;
			this.TagTypeCombo.SelectedIndexChanged += new System.EventHandler(this.TagTypeCombo_SelectedIndexChanged);
			// 
			// ModifyForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(472, 325);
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
			this.Name = "ModifyForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "ModifyForm";
            ((System.ComponentModel.ISupportInitialize)(this.BITiff1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void Cancelbutton_Click(object sender, System.EventArgs e)
		{
			// Closes without writing anything to the file.
			Close();
		}

		/// <summary>
		/// Checks the value lines on every edit. An empty box ends the check and an empty line is
		/// passed over. For numeric types each line must hold a whole number within the type's
		/// limit, or the whole box is cleared, which raises this handler again with empty text.
		/// </summary>
		private void TagValuesTextBox_TextChanged(object sender, System.EventArgs e)
		{
			int nonEmptyCount = 0;
			for(int i=0; i<TagValuesTextBox.Lines.Length;i++){
				if(TagValuesTextBox.Text.Equals(""))
					return;
				if(TagValuesTextBox.Lines[i].Equals(""))
					continue;
				if(!TagTypeCombo.Text.Equals("ASCII")){
					// The line is non-empty here, so its last index exists. The last-character
					// test rejects text that TryParse alone would accept, such as "12 " with a
					// trailing space.
					Char aChar = TagValuesTextBox.Lines[i][TagValuesTextBox.Lines[i].Length-1];
					if(aChar < '0' || aChar > '9' || !long.TryParse(TagValuesTextBox.Lines[i], out _))
					{
						MessageBox.Show("Invalid input data", "Error");
						// Clearing raises this handler again. The return stops this outer pass
						// from going on to read lines that no longer exist.
						TagValuesTextBox.Text = "";
						return;
					}
				}
				switch(TagTypeCombo.Text)
				{
					case "BYTE":
						// No return follows an over-limit clear. The loop re-reads Lines, which
						// has at most one line after the clear, so the loop ends and the count
						// below is taken from the emptied box.
						if(Convert.ToInt64(TagValuesTextBox.Lines[i])>255){
							MessageBox.Show("This tag can't greater than 255", "TIFF TAG C# Sample");
							TagValuesTextBox.Text = "";
						}
						break;
					case "ASCII":
						// For ASCII the count is the whole text length, line breaks included, so
						// "a" and "b" on two lines give 4.
						TagCountTextBox.Text = TagValuesTextBox.Text.Length.ToString();
						break;
					case "SHORT":
						if(Convert.ToInt64(TagValuesTextBox.Lines[i])>65535){
							MessageBox.Show("This tag can't greater than 65535", "TIFF TAG C# Sample");
							TagValuesTextBox.Text = "";
						}
						break;
					case "LONG":
						if(Convert.ToInt64(TagValuesTextBox.Lines[i])>4294967295){
							MessageBox.Show("This tag can't greater than 4294967295", "TIFF TAG C# Sample");
							TagValuesTextBox.Text = "";
						}
						break;
					case "RATIONAL":
						if(Convert.ToInt64(TagValuesTextBox.Lines[i])>4294967295){
							MessageBox.Show("This tag can't greater than 4294967295", "TIFF TAG C# Sample");
							TagValuesTextBox.Text = "";
						}
						break;
					default: 
						break;
				}
			}
			if(!TagTypeCombo.Text.Equals("ASCII")){
				for(int i=0; i<TagValuesTextBox.Lines.Length;i++){
					if(!TagValuesTextBox.Lines[i].Equals("")){
						nonEmptyCount++;
					}
				}
				TagCountTextBox.Text = nonEmptyCount.ToString();
			}
		}

		private void OKButton_Click(object sender, System.EventArgs e)
		{
			// BYTE is the fallback if the combo text matches none of the five names.
			int tmpType = (int)TiffForm.TiffFieldType.TIFF_BYTE;
            // With no ID or no values, nothing is written and the dialog just closes.
            if (!TagIDTextBox.Text.Equals("") && !TagValuesTextBox.Text.Equals(""))
            {
				switch(TagTypeCombo.Text)
				{
					case "BYTE":
						tmpType = (int)TiffForm.TiffFieldType.TIFF_BYTE;
						break;
					case "ASCII":
						tmpType = (int)TiffForm.TiffFieldType.TIFF_ASCII;
						break;
					case "SHORT":
						tmpType = (int)TiffForm.TiffFieldType.TIFF_SHORT;
						break;
					case "LONG":
						tmpType = (int)TiffForm.TiffFieldType.TIFF_LONG;
						break;
					case "RATIONAL":
						tmpType = (int)TiffForm.TiffFieldType.TIFF_RATIONAL;
						break;
					default: 
						break;
				}
				long[] tagValues;
				// The count is of the lines that hold a value, so blank lines are passed over.
				string[] lines = Array.FindAll(TagValuesTextBox.Lines, line => line != "");
				// RATIONAL needs two slots per counted value. For ASCII the array is still
				// allocated, but the string is written from the box text instead.
				if(tmpType == (int)TiffForm.TiffFieldType.TIFF_RATIONAL)
					tagValues = new long[2*Convert.ToInt64(TagCountTextBox.Text)];
				else
					tagValues = new long[Convert.ToInt64(TagCountTextBox.Text)];
				switch(tmpType)
				{
					case (int)TiffForm.TiffFieldType.TIFF_ASCII:
					case (int)TiffForm.TiffFieldType.TIFF_RATIONAL:
						if(tmpType == (int)TiffForm.TiffFieldType.TIFF_RATIONAL){
							int count = 0;
							for(int i=0;i<Convert.ToInt64(TagCountTextBox.Text);i++){
								tagValues[count] = Convert.ToInt64(lines[i]);
								if(i < RationalSecondTextBox.Lines.Length){
                                    if (RationalSecondTextBox.Lines[i].Equals(""))
										tagValues[count+1] = 0;
									else
										tagValues[count+1] = Convert.ToInt64(RationalSecondTextBox.Lines[i]);
								}else
									tagValues[count+1] = 0;
								count += 2;
							}
						}
						break;
					default: 
						// Each remaining numeric type takes one value per counted line from the
						// filtered lines.
						for(int i=0;i<Convert.ToInt64(TagCountTextBox.Text);i++){
							tagValues[i] = Convert.ToInt64(lines[i]);
						}
						break;
				}

				// Ask user to confirm change
                DialogResult res = MessageBox.Show(this, "Are you sure you want to modify this tag?", "TIFF Tag C# Sample", MessageBoxButtons.OKCancel);
                // Checked only inside the confirmed branch, so a cancelled change shows no
                // message.
                bool success = false;

				// Perform change
				if(res == DialogResult.OK){
					if(tmpType != (int)TiffForm.TiffFieldType.TIFF_ASCII){
						// Numeric values go through the control's tag array: it is created with
						// the final length, each value is added in order, then it is destroyed.
						BITiff1.CreateTagArray(tagValues.Length);
						for(int i=0;i<tagValues.Length;i++)
							success = BITiff1.AddNumericTagValue(TiffForm.fileName, (short)(TiffForm.imageNumber-1), Convert.ToInt32(TagIDTextBox.Text), (short)tmpType, (int)tagValues[i]);
						BITiff1.DestroyTagArray();
					}else
						success = BITiff1.AddStringTag(TiffForm.fileName, (short)(TiffForm.imageNumber-1), Convert.ToInt32(TagIDTextBox.Text), TagValuesTextBox.Text);
					if(!success)
                        MessageBox.Show(this, "Can't modified this tag, because it is a locked tag", "TIFF Tag C# Sample", MessageBoxButtons.OK);
				}
			}
			// Both paths, written or not, end by hiding and closing the dialog.
			this.Hide();
			Close();
		}

		private void RationalSecondTextBox_TextChanged(object sender, System.EventArgs e)
		{
			// Same checks as the value box, with 4294967295 as the only limit. No count is kept
			// here, because OKButton_Click sizes the pairs from the first box.
			for(int i=0; i<RationalSecondTextBox.Lines.Length;i++){
				if(RationalSecondTextBox.Text.Equals(""))
					return;
				if(RationalSecondTextBox.Lines[i].Equals(""))
					continue;
				Char aChar = RationalSecondTextBox.Lines[i][RationalSecondTextBox.Lines[i].Length-1];
				if(aChar < '0' || aChar > '9' || !long.TryParse(RationalSecondTextBox.Lines[i], out _))
				{
					MessageBox.Show("Invalid input data", "Error");
					RationalSecondTextBox.Text = "";
					return;
				}

				if(Convert.ToInt64(RationalSecondTextBox.Lines[i])>4294967295){
					MessageBox.Show("This tag can't greater than 4294967295", "TIFF TAG C# Sample");
					RationalSecondTextBox.Text = "";
				}
			}
		}

		private void TagTypeCombo_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			TagValuesTextBox.Text = "";
			RationalSecondTextBox.Text = "";
			// Values typed for one type are not kept across a type change, and the second box
			// accepts input only for RATIONAL.
			RationalSecondTextBox.Enabled = TagTypeCombo.Text.Equals("RATIONAL");
		}
	}
}
