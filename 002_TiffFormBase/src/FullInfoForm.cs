/*
 * Shows a read-only text report of one TIFF tag, taken from static fields of TiffForm that must be
 * set before this form is built. The constructor writes the ID, type and count as a header. It
 * then asks the BITiff1 control for the data and joins it into textBox1: one value per index for
 * numeric types, or a single string for ASCII. The image number held in TiffForm is passed to the
 * control minus one. The OK button only closes the dialog.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace TiffFormBase
{
	/// <summary>
	/// Summary description for FullInfoForm.
	/// </summary>
	public class FullInfoForm : System.Windows.Forms.Form
	{
		private System.Windows.Forms.TextBox textBox1;
		private System.Windows.Forms.Button OKButton;
		/// <summary>
		/// Hosted tag control; here it is used only to read the tag's values from TiffForm.fileName
		/// for the chosen image.
		/// </summary>
		private AxBITIFFLib.AxBITiff BITiff1;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.Container components;

		public FullInfoForm()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			
            // Fill the tag data in the DATA field
			textBox1.Text = "TAGID: " + TiffForm.tagID + " = " + TiffForm.tagName + '\r' + '\n';
			textBox1.Text = textBox1.Text + "TYPE: " + TiffForm.tagType + " = " + TiffForm.tagTypeS + '\r' + '\n';
			textBox1.Text = textBox1.Text + "COUNT: " + TiffForm.tagDataCount + '\r' + '\n';
			textBox1.Text = textBox1.Text + "DATA:" + '\r' + '\n';
			// A type name other than the five listed leaves the DATA section empty, with only the
			// header shown.
			switch(TiffForm.tagTypeS)
			{
				case "BYTE":
					for(int i=0;i<TiffForm.tagDataCount;i++)
					{
						// Each numeric value is fetched by index and followed by a tab, so all
						// values end up on one tab-separated line.
						textBox1.Text = textBox1.Text + BITiff1.getNumericTagValue(TiffForm.fileName, (short)(TiffForm.imageNumber-1), TiffForm.tagID, i) + '\t';
					}
					break;
				case "ASCII":
					textBox1.Text = textBox1.Text + BITiff1.GetStringTag(TiffForm.fileName, (short)(TiffForm.imageNumber-1), TiffForm.tagID);
					break;
				case "SHORT":
					for(int i=0;i<TiffForm.tagDataCount;i++)
					{
						textBox1.Text = textBox1.Text + BITiff1.getNumericTagValue(TiffForm.fileName, (short)(TiffForm.imageNumber-1), TiffForm.tagID, i) + '\t';
					}
					break;
				case "LONG":
					for(int i=0;i<TiffForm.tagDataCount;i++)
					{
						textBox1.Text = textBox1.Text + BITiff1.getNumericTagValue(TiffForm.fileName, (short)(TiffForm.imageNumber-1), TiffForm.tagID, i) + '\t';
					}
					break;
				case "RATIONAL":
                    // Each RATIONAL entry takes two indexes, so the loop runs to twice the count
                    // and prints pairs as first : second. For example, count 2 reads indexes 0 to
                    // 3 and gives "a : b" then "c : d".
                    for (int i = 0; i < 2 * TiffForm.tagDataCount; i++)  
                    {
                        if (i % 2 == 0)
                            textBox1.Text = textBox1.Text + BITiff1.getNumericTagValue(TiffForm.fileName, (short)(TiffForm.imageNumber - 1), TiffForm.tagID, i) + " : ";
                        else
                            textBox1.Text = textBox1.Text + BITiff1.getNumericTagValue(TiffForm.fileName, (short)(TiffForm.imageNumber-1), TiffForm.tagID, i) + '\t';
                    }
					break;
				default: 
					break;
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
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(FullInfoForm));
			this.textBox1 = new System.Windows.Forms.TextBox();
			this.OKButton = new System.Windows.Forms.Button();
			this.BITiff1 = new AxBITIFFLib.AxBITiff();
			((System.ComponentModel.ISupportInitialize)(this.BITiff1)).BeginInit();
			this.SuspendLayout();
			// 
			// textBox1
			// 
			this.textBox1.Cursor = System.Windows.Forms.Cursors.IBeam;
			this.textBox1.Location = new System.Drawing.Point(16, 16);
			this.textBox1.Multiline = true;
			this.textBox1.Name = "textBox1";
			this.textBox1.ReadOnly = true;
			this.textBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical;
			this.textBox1.Size = new System.Drawing.Size(496, 248);
			this.textBox1.TabIndex = 0;
			this.textBox1.Text = "textBox1";
			// 
			// OKButton
			// 
			this.OKButton.Location = new System.Drawing.Point(209, 280);
			this.OKButton.Name = "OKButton";
			this.OKButton.Size = new System.Drawing.Size(112, 24);
			this.OKButton.TabIndex = 1;
			this.OKButton.Text = "OK";
			this.OKButton.Click += new System.EventHandler(this.OKButton_Click);
            // 
            // BITiff1
            // 
            this.BITiff1.Enabled = true;
            this.BITiff1.Location = new System.Drawing.Point(64, 288);
            this.BITiff1.Name = "BITiff1";
            this.BITiff1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("BITiff1.OcxState")));
            this.BITiff1.Size = new System.Drawing.Size(16, 15);
            this.BITiff1.TabIndex = 2;
			// 
			// FullInfoForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(530, 319);
            this.Controls.Add(this.BITiff1);
			this.Controls.Add(this.OKButton);
			this.Controls.Add(this.textBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "FullInfoForm";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Full Info";
            ((System.ComponentModel.ISupportInitialize)(this.BITiff1)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		private void OKButton_Click(object sender, System.EventArgs e)
		{
			Close();
		}
	}
}
