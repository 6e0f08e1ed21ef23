/*
 * Drives a scanner through the BiTwain ActiveX control from one main window. On load the control
 * is initialised, the current source's supported capabilities are listed, and the first one is
 * selected. The user can then read, set or reset the selected capability, or start one of five
 * scan modes after confirming area and options in a helper dialog. Most control calls report
 * failure only through BiTwain.ErrorCode, so each call is followed by a check that appends a line
 * to the LBLIST message list and selects it to scroll into view. The scan starters set the
 * m_bClipboard and m_bDisplay flags that the Done event handler later reads, and the batch
 * starters reset the page counter that BatchPageDone increments.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TwainSample
{
	public class FormMain : System.Windows.Forms.Form
	{
		private System.Windows.Forms.PictureBox pictureBox1;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.Label EDTSTSOURCE;
		private System.Windows.Forms.Button BTNSELECTSOURCE;
		private System.Windows.Forms.GroupBox groupBox1;
		private System.Windows.Forms.ListBox LBCAPS;
		private System.Windows.Forms.Label label4;
		private System.Windows.Forms.Label STTYPE;
		private System.Windows.Forms.Label label5;
		private System.Windows.Forms.Label STCONTAINER;
		private System.Windows.Forms.Button BTNGET;
		private System.Windows.Forms.Button BTNGETCURRENT;
		private System.Windows.Forms.Button BTNGETDEFAULT;
		private System.Windows.Forms.ListBox LBVALUES;
		private System.Windows.Forms.Button BTNSET;
		private System.Windows.Forms.Button BTNRESET;
		private System.Windows.Forms.TextBox EDTSET;
		private System.Windows.Forms.GroupBox groupBox3;
		private System.Windows.Forms.RadioButton RBDISPLAY;
		private System.Windows.Forms.RadioButton RBFILE;
		private System.Windows.Forms.RadioButton RBCLIPBOARD;
		private System.Windows.Forms.RadioButton RBSWBATCH;
		private System.Windows.Forms.RadioButton RBHWBATCH;
		private System.Windows.Forms.CheckBox CHKVIEWIMAGE;
		private System.Windows.Forms.Button BTNSCAN;
		private System.Windows.Forms.GroupBox groupBox4;
		private System.Windows.Forms.ListBox LBLIST;
		private System.Windows.Forms.Button BTNCLEAR;
		private System.Windows.Forms.Button BTNABOUT;
		private System.Windows.Forms.Button BTNEXIT;
		/// <summary>
		/// The ActiveX host that every scanner call goes through; after most calls its ErrorCode
		/// must be read before the next call, because that next call replaces it.
		/// </summary>
		private AxBITWAINLib.AxBiTwain BiTwain;
		private System.Windows.Forms.GroupBox BOX;

		/// <summary>
		/// Set true only by ScanToClp and false by every other scan starter; BiTwain_Done tests it
		/// before m_bDisplay, so the clipboard message wins when both are set.
		/// </summary>
		private bool m_bClipboard;
		/// <summary>
		/// Set true only by ScanToDisplay; when it and m_bClipboard are both false, BiTwain_Done
		/// reports a file scan, which includes both batch modes.
		/// </summary>
		private bool m_bDisplay;
		/// <summary>
		/// Reset to zero by both batch starters and incremented before logging in
		/// BiTwain_BatchPageDone, so the first page is reported as "1.".
		/// </summary>
		private int m_iBatchPagesCount;
		/// <summary>
		/// Read at the start of each Scan click and passed to SetKeepTwainScanDialogOpen, so a
		/// change applies only to the next scan.
		/// </summary>
		private System.Windows.Forms.CheckBox checkBoxKeepTwainDialogOpen;
		/// <summary>
		/// Designer component container; Dispose checks it for null before disposing it.
		/// </summary>
		private System.ComponentModel.Container components;

		/// <summary>
		/// Only builds the controls; all scanner access waits for the Load event, so no TWAIN call
		/// runs before the window exists.
		/// </summary>
		public FormMain()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Managed members are disposed only on the explicit Dispose(true) path, not when
			// called from a finalizer.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			// Runs on both paths so the base form can release its handle and child controls,
			// including the ActiveX host.
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(FormMain));
			this.pictureBox1 = new System.Windows.Forms.PictureBox();
			this.label1 = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.EDTSTSOURCE = new System.Windows.Forms.Label();
			this.BTNSELECTSOURCE = new System.Windows.Forms.Button();
			this.groupBox1 = new System.Windows.Forms.GroupBox();
			this.BOX = new System.Windows.Forms.GroupBox();
			this.EDTSET = new System.Windows.Forms.TextBox();
			this.BTNRESET = new System.Windows.Forms.Button();
			this.BTNSET = new System.Windows.Forms.Button();
			this.LBVALUES = new System.Windows.Forms.ListBox();
			this.BTNGETDEFAULT = new System.Windows.Forms.Button();
			this.BTNGETCURRENT = new System.Windows.Forms.Button();
			this.BTNGET = new System.Windows.Forms.Button();
			this.STCONTAINER = new System.Windows.Forms.Label();
			this.label5 = new System.Windows.Forms.Label();
			this.STTYPE = new System.Windows.Forms.Label();
			this.label4 = new System.Windows.Forms.Label();
			this.LBCAPS = new System.Windows.Forms.ListBox();
			this.groupBox3 = new System.Windows.Forms.GroupBox();
			this.checkBoxKeepTwainDialogOpen = new System.Windows.Forms.CheckBox();
			this.BTNSCAN = new System.Windows.Forms.Button();
			this.CHKVIEWIMAGE = new System.Windows.Forms.CheckBox();
			this.RBHWBATCH = new System.Windows.Forms.RadioButton();
			this.RBSWBATCH = new System.Windows.Forms.RadioButton();
			this.RBCLIPBOARD = new System.Windows.Forms.RadioButton();
			this.RBFILE = new System.Windows.Forms.RadioButton();
			this.RBDISPLAY = new System.Windows.Forms.RadioButton();
			this.groupBox4 = new System.Windows.Forms.GroupBox();
			this.BTNCLEAR = new System.Windows.Forms.Button();
			this.LBLIST = new System.Windows.Forms.ListBox();
			this.BTNABOUT = new System.Windows.Forms.Button();
			this.BTNEXIT = new System.Windows.Forms.Button();
			this.BiTwain = new AxBITWAINLib.AxBiTwain();
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).BeginInit();
			this.groupBox1.SuspendLayout();
			this.BOX.SuspendLayout();
			this.groupBox3.SuspendLayout();
			this.groupBox4.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.BiTwain)).BeginInit();
			this.SuspendLayout();
			// 
			// pictureBox1
			// 
			this.pictureBox1.Image = ((System.Drawing.Image)(resources.GetObject("pictureBox1.Image")));
			this.pictureBox1.Location = new System.Drawing.Point(16, 24);
			this.pictureBox1.Name = "pictureBox1";
			this.pictureBox1.Size = new System.Drawing.Size(32, 32);
			this.pictureBox1.TabIndex = 0;
			this.pictureBox1.TabStop = false;
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(64, 8);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(176, 16);
			this.label1.TabIndex = 1;
			this.label1.Text = "Twain C# Sample v3.0";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(64, 32);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(504, 40);
			this.label2.TabIndex = 2;
			this.label2.Text = resources.GetString("label2.Text");
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(16, 88);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(128, 16);
			this.label3.TabIndex = 3;
			this.label3.Text = "Current Data Source:";
			// 
			// EDTSTSOURCE
			// 
			this.EDTSTSOURCE.Location = new System.Drawing.Point(128, 88);
			this.EDTSTSOURCE.Name = "EDTSTSOURCE";
			this.EDTSTSOURCE.Size = new System.Drawing.Size(312, 16);
			this.EDTSTSOURCE.TabIndex = 4;
			this.EDTSTSOURCE.Text = "label4";
			// 
			// BTNSELECTSOURCE
			// 
			this.BTNSELECTSOURCE.Location = new System.Drawing.Point(456, 85);
			this.BTNSELECTSOURCE.Name = "BTNSELECTSOURCE";
			this.BTNSELECTSOURCE.Size = new System.Drawing.Size(88, 23);
			this.BTNSELECTSOURCE.TabIndex = 5;
			this.BTNSELECTSOURCE.Text = "S&elect Source";
			this.BTNSELECTSOURCE.Click += new System.EventHandler(this.BTNSELECTSOURCE_Click);
			// 
			// groupBox1
			// 
			this.groupBox1.Controls.Add(this.BOX);
			this.groupBox1.Controls.Add(this.LBCAPS);
			this.groupBox1.Location = new System.Drawing.Point(8, 112);
			this.groupBox1.Name = "groupBox1";
			this.groupBox1.Size = new System.Drawing.Size(544, 272);
			this.groupBox1.TabIndex = 6;
			this.groupBox1.TabStop = false;
			this.groupBox1.Text = "Supported Capabilities";
			// 
			// BOX
			// 
			this.BOX.Controls.Add(this.EDTSET);
			this.BOX.Controls.Add(this.BTNRESET);
			this.BOX.Controls.Add(this.BTNSET);
			this.BOX.Controls.Add(this.LBVALUES);
			this.BOX.Controls.Add(this.BTNGETDEFAULT);
			this.BOX.Controls.Add(this.BTNGETCURRENT);
			this.BOX.Controls.Add(this.BTNGET);
			this.BOX.Controls.Add(this.STCONTAINER);
			this.BOX.Controls.Add(this.label5);
			this.BOX.Controls.Add(this.STTYPE);
			this.BOX.Controls.Add(this.label4);
			this.BOX.Location = new System.Drawing.Point(200, 16);
			this.BOX.Name = "BOX";
			this.BOX.Size = new System.Drawing.Size(336, 248);
			this.BOX.TabIndex = 1;
			this.BOX.TabStop = false;
			// 
			// EDTSET
			// 
			this.EDTSET.Location = new System.Drawing.Point(16, 216);
			this.EDTSET.MaxLength = 32;
			this.EDTSET.Name = "EDTSET";
			this.EDTSET.Size = new System.Drawing.Size(304, 20);
			this.EDTSET.TabIndex = 10;
			// 
			// BTNRESET
			// 
			this.BTNRESET.Location = new System.Drawing.Point(240, 184);
			this.BTNRESET.Name = "BTNRESET";
			this.BTNRESET.Size = new System.Drawing.Size(75, 23);
			this.BTNRESET.TabIndex = 9;
			this.BTNRESET.Text = "&Reset";
			this.BTNRESET.Click += new System.EventHandler(this.BTNRESET_Click);
			// 
			// BTNSET
			// 
			this.BTNSET.Location = new System.Drawing.Point(16, 184);
			this.BTNSET.Name = "BTNSET";
			this.BTNSET.Size = new System.Drawing.Size(56, 23);
			this.BTNSET.TabIndex = 8;
			this.BTNSET.Text = "&Set";
			this.BTNSET.Click += new System.EventHandler(this.BTNSET_Click);
			// 
			// LBVALUES
			// 
			this.LBVALUES.Location = new System.Drawing.Point(16, 96);
			this.LBVALUES.Name = "LBVALUES";
			this.LBVALUES.Size = new System.Drawing.Size(304, 69);
			this.LBVALUES.TabIndex = 7;
			// 
			// BTNGETDEFAULT
			// 
			this.BTNGETDEFAULT.Location = new System.Drawing.Point(232, 56);
			this.BTNGETDEFAULT.Name = "BTNGETDEFAULT";
			this.BTNGETDEFAULT.Size = new System.Drawing.Size(88, 24);
			this.BTNGETDEFAULT.TabIndex = 6;
			this.BTNGETDEFAULT.Text = "Get &Default";
			this.BTNGETDEFAULT.Click += new System.EventHandler(this.BTNGETDEFAULT_Click);
			// 
			// BTNGETCURRENT
			// 
			this.BTNGETCURRENT.Location = new System.Drawing.Point(112, 56);
			this.BTNGETCURRENT.Name = "BTNGETCURRENT";
			this.BTNGETCURRENT.Size = new System.Drawing.Size(88, 24);
			this.BTNGETCURRENT.TabIndex = 5;
			this.BTNGETCURRENT.Text = "Get C&urrent";
			this.BTNGETCURRENT.Click += new System.EventHandler(this.BTNGETCURRENT_Click);
			// 
			// BTNGET
			// 
			this.BTNGET.Location = new System.Drawing.Point(16, 56);
			this.BTNGET.Name = "BTNGET";
			this.BTNGET.Size = new System.Drawing.Size(56, 24);
			this.BTNGET.TabIndex = 4;
			this.BTNGET.Text = "&Get";
			this.BTNGET.Click += new System.EventHandler(this.BTNGET_Click);
			// 
			// STCONTAINER
			// 
			this.STCONTAINER.Location = new System.Drawing.Point(216, 24);
			this.STCONTAINER.Name = "STCONTAINER";
			this.STCONTAINER.Size = new System.Drawing.Size(104, 16);
			this.STCONTAINER.TabIndex = 3;
			this.STCONTAINER.Text = "label6";
			// 
			// label5
			// 
			this.label5.Location = new System.Drawing.Point(160, 24);
			this.label5.Name = "label5";
			this.label5.Size = new System.Drawing.Size(56, 16);
			this.label5.TabIndex = 2;
			this.label5.Text = "Container:";
			// 
			// STTYPE
			// 
			this.STTYPE.Location = new System.Drawing.Point(56, 24);
			this.STTYPE.Name = "STTYPE";
			this.STTYPE.Size = new System.Drawing.Size(96, 16);
			this.STTYPE.TabIndex = 1;
			this.STTYPE.Text = "label5";
			// 
			// label4
			// 
			this.label4.Location = new System.Drawing.Point(16, 24);
			this.label4.Name = "label4";
			this.label4.Size = new System.Drawing.Size(40, 16);
			this.label4.TabIndex = 0;
			this.label4.Text = "Type:";
			// 
			// LBCAPS
			// 
			this.LBCAPS.Location = new System.Drawing.Point(16, 24);
			this.LBCAPS.Name = "LBCAPS";
			this.LBCAPS.Size = new System.Drawing.Size(176, 238);
			this.LBCAPS.Sorted = true;
			this.LBCAPS.TabIndex = 0;
			this.LBCAPS.SelectedIndexChanged += new System.EventHandler(this.LBCAPS_SelectedIndexChanged);
			// 
			// groupBox3
			// 
			this.groupBox3.Controls.Add(this.checkBoxKeepTwainDialogOpen);
			this.groupBox3.Controls.Add(this.BTNSCAN);
			this.groupBox3.Controls.Add(this.CHKVIEWIMAGE);
			this.groupBox3.Controls.Add(this.RBHWBATCH);
			this.groupBox3.Controls.Add(this.RBSWBATCH);
			this.groupBox3.Controls.Add(this.RBCLIPBOARD);
			this.groupBox3.Controls.Add(this.RBFILE);
			this.groupBox3.Controls.Add(this.RBDISPLAY);
			this.groupBox3.Location = new System.Drawing.Point(8, 392);
			this.groupBox3.Name = "groupBox3";
			this.groupBox3.Size = new System.Drawing.Size(544, 112);
			this.groupBox3.TabIndex = 7;
			this.groupBox3.TabStop = false;
			this.groupBox3.Text = "Scanning";
			// 
			// checkBoxKeepTwainDialogOpen
			// 
			this.checkBoxKeepTwainDialogOpen.AutoSize = true;
			this.checkBoxKeepTwainDialogOpen.Location = new System.Drawing.Point(179, 83);
			this.checkBoxKeepTwainDialogOpen.Name = "checkBoxKeepTwainDialogOpen";
			this.checkBoxKeepTwainDialogOpen.Size = new System.Drawing.Size(237, 17);
			this.checkBoxKeepTwainDialogOpen.TabIndex = 9;
			this.checkBoxKeepTwainDialogOpen.Text = "Keep Twain scan dialog open after scanning";
			this.checkBoxKeepTwainDialogOpen.UseVisualStyleBackColor = true;
			// 
			// BTNSCAN
			// 
			this.BTNSCAN.Location = new System.Drawing.Point(456, 80);
			this.BTNSCAN.Name = "BTNSCAN";
			this.BTNSCAN.Size = new System.Drawing.Size(75, 23);
			this.BTNSCAN.TabIndex = 6;
			this.BTNSCAN.Text = "S&can";
			this.BTNSCAN.Click += new System.EventHandler(this.BTNSCAN_Click);
			// 
			// CHKVIEWIMAGE
			// 
			this.CHKVIEWIMAGE.Location = new System.Drawing.Point(16, 83);
			this.CHKVIEWIMAGE.Name = "CHKVIEWIMAGE";
			this.CHKVIEWIMAGE.Size = new System.Drawing.Size(168, 16);
			this.CHKVIEWIMAGE.TabIndex = 5;
			this.CHKVIEWIMAGE.Text = "&View Image After Scanning";
			// 
			// RBHWBATCH
			// 
			this.RBHWBATCH.Location = new System.Drawing.Point(376, 48);
			this.RBHWBATCH.Name = "RBHWBATCH";
			this.RBHWBATCH.Size = new System.Drawing.Size(160, 16);
			this.RBHWBATCH.TabIndex = 4;
			this.RBHWBATCH.Text = "&Hardware Batch Scanning";
			this.RBHWBATCH.CheckedChanged += new System.EventHandler(this.RBHWBATCH_CheckedChanged);
			// 
			// RBSWBATCH
			// 
			this.RBSWBATCH.Location = new System.Drawing.Point(376, 24);
			this.RBSWBATCH.Name = "RBSWBATCH";
			this.RBSWBATCH.Size = new System.Drawing.Size(152, 16);
			this.RBSWBATCH.TabIndex = 3;
			this.RBSWBATCH.Text = "Soft&ware Batch Scanning";
			this.RBSWBATCH.CheckedChanged += new System.EventHandler(this.RBSWBATCH_CheckedChanged);
			// 
			// RBCLIPBOARD
			// 
			this.RBCLIPBOARD.Location = new System.Drawing.Point(248, 24);
			this.RBCLIPBOARD.Name = "RBCLIPBOARD";
			this.RBCLIPBOARD.Size = new System.Drawing.Size(120, 16);
			this.RBCLIPBOARD.TabIndex = 2;
			this.RBCLIPBOARD.Text = "Scan &to Clipboard";
			this.RBCLIPBOARD.CheckedChanged += new System.EventHandler(this.RBCLIPBOARD_CheckedChanged);
			// 
			// RBFILE
			// 
			this.RBFILE.Location = new System.Drawing.Point(136, 24);
			this.RBFILE.Name = "RBFILE";
			this.RBFILE.Size = new System.Drawing.Size(88, 16);
			this.RBFILE.TabIndex = 1;
			this.RBFILE.Text = "Scan to &File";
			this.RBFILE.CheckedChanged += new System.EventHandler(this.RBFILE_CheckedChanged);
			// 
			// RBDISPLAY
			// 
			this.RBDISPLAY.Location = new System.Drawing.Point(16, 24);
			this.RBDISPLAY.Name = "RBDISPLAY";
			this.RBDISPLAY.Size = new System.Drawing.Size(104, 16);
			this.RBDISPLAY.TabIndex = 0;
			this.RBDISPLAY.Text = "Scan to D&isplay";
			this.RBDISPLAY.CheckedChanged += new System.EventHandler(this.RBDISPLAY_CheckedChanged);
			// 
			// groupBox4
			// 
			this.groupBox4.Controls.Add(this.BTNCLEAR);
			this.groupBox4.Controls.Add(this.LBLIST);
			this.groupBox4.Location = new System.Drawing.Point(8, 512);
			this.groupBox4.Name = "groupBox4";
			this.groupBox4.Size = new System.Drawing.Size(544, 112);
			this.groupBox4.TabIndex = 8;
			this.groupBox4.TabStop = false;
			this.groupBox4.Text = "Messages";
			// 
			// BTNCLEAR
			// 
			this.BTNCLEAR.Location = new System.Drawing.Point(464, 80);
			this.BTNCLEAR.Name = "BTNCLEAR";
			this.BTNCLEAR.Size = new System.Drawing.Size(72, 24);
			this.BTNCLEAR.TabIndex = 1;
			this.BTNCLEAR.Text = "Cle&ar List";
			this.BTNCLEAR.Click += new System.EventHandler(this.BTNCLEAR_Click);
			// 
			// LBLIST
			// 
			this.LBLIST.Location = new System.Drawing.Point(8, 16);
			this.LBLIST.Name = "LBLIST";
			this.LBLIST.Size = new System.Drawing.Size(528, 56);
			this.LBLIST.TabIndex = 0;
			// 
			// BTNABOUT
			// 
			this.BTNABOUT.Location = new System.Drawing.Point(368, 632);
			this.BTNABOUT.Name = "BTNABOUT";
			this.BTNABOUT.Size = new System.Drawing.Size(75, 23);
			this.BTNABOUT.TabIndex = 9;
			this.BTNABOUT.Text = "Ab&out";
			this.BTNABOUT.Click += new System.EventHandler(this.BTNABOUT_Click);
			// 
			// BTNEXIT
			// 
			this.BTNEXIT.Location = new System.Drawing.Point(472, 632);
			this.BTNEXIT.Name = "BTNEXIT";
			this.BTNEXIT.Size = new System.Drawing.Size(75, 23);
			this.BTNEXIT.TabIndex = 10;
			this.BTNEXIT.Text = "E&xit";
			this.BTNEXIT.Click += new System.EventHandler(this.BTNEXIT_Click);
			// 
			// BiTwain
			// 
			this.BiTwain.Enabled = true;
			this.BiTwain.Location = new System.Drawing.Point(392, 8);
			this.BiTwain.Name = "BiTwain";
			this.BiTwain.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("BiTwain.OcxState")));
			this.BiTwain.Size = new System.Drawing.Size(100, 50);
			this.BiTwain.TabIndex = 11;
			this.BiTwain.BatchPageDone += new AxBITWAINLib._DBiTwainEvents_BatchPageDoneEventHandler(this.BiTwain_BatchPageDone);
			this.BiTwain.Done += new AxBITWAINLib._DBiTwainEvents_DoneEventHandler(this.BiTwain_Done);
			this.BiTwain.TwError += new AxBITWAINLib._DBiTwainEvents_TwErrorEventHandler(this.BiTwain_TwError);
			this.BiTwain.FeederIsEmpty += new System.EventHandler(this.BiTwain_FeederIsEmpty);
			// 
			// FormMain
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(562, 663);
			this.Controls.Add(this.BiTwain);
			this.Controls.Add(this.BTNEXIT);
			this.Controls.Add(this.BTNABOUT);
			this.Controls.Add(this.groupBox4);
			this.Controls.Add(this.groupBox3);
			this.Controls.Add(this.groupBox1);
			this.Controls.Add(this.BTNSELECTSOURCE);
			this.Controls.Add(this.EDTSTSOURCE);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.label1);
			this.Controls.Add(this.pictureBox1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.Name = "FormMain";
			this.Text = "Twain C# Sample";
			this.Load += new System.EventHandler(this.FormMain_Load);
			((System.ComponentModel.ISupportInitialize)(this.pictureBox1)).EndInit();
			this.groupBox1.ResumeLayout(false);
			this.BOX.ResumeLayout(false);
			this.BOX.PerformLayout();
			this.groupBox3.ResumeLayout(false);
			this.groupBox3.PerformLayout();
			this.groupBox4.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.BiTwain)).EndInit();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// The main entry point for the application.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			// Must run before any control is created for themed rendering to apply to them.
			Application.EnableVisualStyles();
			// Blocks until the main form closes; the STAThread attribute on Main is what lets the
			// ActiveX control and the modal dialogs run on this thread.
			Application.Run(new FormMain());
		}

		private void BTNABOUT_Click(object sender, System.EventArgs e)
		{
			// A new About form is created per click and shown modally, so the main window is
			// blocked until it closes.
			FormAbout formAbout = new FormAbout();

			formAbout.ShowDialog();
		}

		private void BTNEXIT_Click(object sender, System.EventArgs e)
		{
			// Closing the main form ends Application.Run and the program.
			Close();
		}

		/// <summary>
		/// Startup order matters: the control is initialised, the default source checked,
		/// capabilities listed, the first one shown, the source name logged, and only then is the
		/// scan mode picked.
		/// </summary>
		private void FormMain_Load(object sender, System.EventArgs e)
		{
			int iErrorCode = 0;
			string szName = "";
			
			// ScanInit results 0 and 14 both let startup continue; any other value shows a message
			// and closes the window.
			iErrorCode = BiTwain.ScanInit();
			switch(iErrorCode)
			{
				case 0:
				case 14:
					break;
				default:
					// Code 12 gets its own message naming the missing BiTiff.dll; every other
					// failure gets the generic one.
					if(iErrorCode == 12)
						System.Windows.Forms.MessageBox.Show("The BiTiff.dll is missing.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					else
						System.Windows.Forms.MessageBox.Show("Error inicializing BiTwain.dll.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
					// Action 3 is assigned before the form closes on a failed init; the same value
					// is set just before Action 1 in the Select Source handler.
					BiTwain.Action = 3;
					Close();
					// Close does not stop this handler, so the return keeps the rest of the load
					// from querying a control that failed to start.
					return;
			}

			// An empty default source name only disables the Select Source button; loading still
			// continues with whatever source is current.
			szName = BiTwain.GetSystemDefaultDS();
			if(szName.Length == 0)
				BTNSELECTSOURCE.Enabled = false;

			// Error 6 from the capability listing keeps the window open with the scan and
			// capability controls disabled, so another source can still be chosen; any other
			// non-success code closes the application.
			iErrorCode = FillCapabilityListBox();
			if(iErrorCode == 6)
			{
				System.Windows.Forms.MessageBox.Show("Error getting scanning information. Possible errors:\n" +
					"1. Scanner is not connected.\n" +
					"2. Compatibility error.\n" +
					"Error code: " + Convert.ToString(this.BiTwain.ErrorCode), "TWAIN Sample", MessageBoxButtons.OK, MessageBoxIcon.Error);
				DisableAllItems();
				return;
			}
			else if(iErrorCode != TwainConstants.STATUS_SUCCESS)
			{
				System.Windows.Forms.MessageBox.Show("Error in inicializing the appication.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
				Close();
				return;
			}

			// LBCAPS is sorted, so index 0 is the alphabetically first capability name, not the
			// first one the source reported.
			LBCAPS.SelectedIndex = 0;
			// Called directly so the type, container and button states match the selected
			// capability before the user touches the list.
			LBCAPS_SelectedIndexChanged(this, null);

			InitNameOfDS();

			// Checking this radio button raises RBDISPLAY_CheckedChanged, which also enables and
			// ticks the view-image box.
			RBDISPLAY.Checked = true;
			CHKVIEWIMAGE.Checked = true;
		}

		/// <summary>
		/// Asks the source for its supported-capabilities array, turns each numeric ID into a name,
		/// and adds only non-empty names, so IDs without a name never appear; the result is the
		/// control's ErrorCode read last, which callers compare with 6 and with STATUS_SUCCESS.
		/// </summary>
		private int FillCapabilityListBox()
		{
			Int64 hArray;
			string szCap;
			int iNumOfItem;

			// Get supported caps
			hArray = BiTwain.GetCapabilityArray(TwainConstants.CAP_SUPPORTEDCAPS, TwainConstants.MSG_GET);
			// Cleared before filling so switching sources never leaves the previous source's names
			// in the list.
			LBCAPS.Items.Clear();
			if(hArray != 0)
			{
				// The item count is asked of the control again on every pass; a zero handle skips
				// the loop and leaves the list empty.
				for(iNumOfItem = 0; iNumOfItem < BiTwain.GetNumOfItemsInArray(hArray); iNumOfItem++)
				{
					// Array items come back as numbers, so they are converted to int before being
					// passed to GetNameOfCapability.
					szCap = BiTwain.GetNameOfCapability(Convert.ToInt32(BiTwain.GetItemFromArray(hArray, iNumOfItem)));
					if(szCap != "")
						LBCAPS.Items.Add(szCap);
				}
			}
            // The array handle is handed back to the control once the names have been copied into
            // the list box.
            BiTwain.ReleaseData(hArray);
			return BiTwain.ErrorCode;
		}

		/// <summary>
		/// Leaves the capability list, Select Source, Clear List, About and Exit usable, so a
		/// working source can still be picked after a failure.
		/// </summary>
		private void DisableAllItems()
		{
			BTNGET.Enabled = false;
			BTNGETCURRENT.Enabled = false;
			BTNGETDEFAULT.Enabled = false;
			BTNRESET.Enabled = false;
			BTNSET.Enabled = false;
			EDTSET.Enabled = false;
			RBDISPLAY.Enabled = false;
			RBFILE.Enabled = false;
			RBCLIPBOARD.Enabled = false;
			RBSWBATCH.Enabled = false;
			RBHWBATCH.Enabled = false;
			CHKVIEWIMAGE.Enabled = false;
			BTNSCAN.Enabled = false;
			// The labels are blanked so no stale source name, type or container from the previous
			// source stays on screen.
			EDTSTSOURCE.Text = "";
			STTYPE.Text = "";
			STCONTAINER.Text = "";
		}

		/// <summary>
		/// Undoes DisableAllItems for a new source; the labels it blanked are refilled afterwards
		/// by the capability handler and InitNameOfDS, not here.
		/// </summary>
		private void EnableAllItems()
		{
			BTNGET.Enabled = true;
			BTNGETCURRENT.Enabled = true;
			BTNGETDEFAULT.Enabled = true;
			BTNRESET.Enabled = true;
			BTNSET.Enabled = true;
			EDTSET.Enabled = true;
			RBDISPLAY.Enabled = true;
			RBFILE.Enabled = true;
			RBCLIPBOARD.Enabled = true;
			RBSWBATCH.Enabled = true;
			RBHWBATCH.Enabled = true;
			// The view-image box is enabled only in display mode, matching the radio button
			// handlers that disable it for every other mode.
			if(RBDISPLAY.Checked)
				CHKVIEWIMAGE.Enabled = true;
			BTNSCAN.Enabled = true;
		}

		/// <summary>
		/// Logs the name of the current data source and, only on success, shows it in the source
		/// label; on failure the label keeps its earlier text.
		/// </summary>
		private void InitNameOfDS()
		{
			string szName;

			szName = BiTwain.GetCurrentDS();
			if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
			{
				LBLIST.Items.Add(szName);
				// Selecting the last entry scrolls the message list to the newest line; the same
				// add-then-select pair follows every log write in this form.
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				EDTSTSOURCE.Text = szName;
			}
			else
			{
				LBLIST.Items.Add("Error getting the name of DS");
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
		}

		/// <summary>
		/// Refreshes the right-hand panel for the chosen capability: clears old values and input,
		/// titles the group box with the name, resolves the name to an ID, then shows type and
		/// container and sets which buttons apply.
		/// </summary>
		private void LBCAPS_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			int iCapID;
			int iCapType;
			int iCapContainer;

			LBVALUES.Items.Clear();
			EDTSET.Text = "";
			
			BOX.Text = LBCAPS.Text;
			iCapID = BiTwain.GetIDOfCapability(LBCAPS.Text);
			iCapType = BiTwain.GetTypeOfCapability(iCapID);
			switch(iCapType)
			{
				// Type 0 is shown as an 8-bit character; a type matched by no case leaves the
				// label with the previous capability's text.
				case 0:
					STTYPE.Text = "char 8 bits";
					break;
				case TwainConstants.TW_INT16:
					STTYPE.Text = "integer 16 bit";
					break;
				case TwainConstants.TW_INT32:
					STTYPE.Text = "integer 32 bit";
					break;
				case TwainConstants.TW_UINT8:
					STTYPE.Text = "uint 8 bit";
					break;
				case TwainConstants.TW_UINT16:
					STTYPE.Text = "uint 16 bit";
					break;
				case TwainConstants.TW_UINT32:
					STTYPE.Text = "uint 32 bit";
					break;
				case TwainConstants.TW_BOOL:
					STTYPE.Text = "boolean";
					break;
				case TwainConstants.TW_FIX32:
					STTYPE.Text = "double";
					break;
				case TwainConstants.TW_FRAME:
					STTYPE.Text = "frame";
					break;
				case TwainConstants.TW_STR32:
					STTYPE.Text = "string 32 byte";
					break;
				case TwainConstants.TW_STR64:
					STTYPE.Text = "string 64 byte";
					break;
				case TwainConstants.TW_STR128:
					STTYPE.Text = "string 128 byte";
					break;
				case TwainConstants.TW_STR255:
					STTYPE.Text = "string 255 byte";
					break;
			}
			
			// The raw container value from the control can be a bit mask; GetContainer narrows it
			// to a single value among 1, 2, 4 and 8, which the cases below map to ONE VALUE,
			// ENUMERATION, ARRAY and RANGE.
			iCapContainer = GetContainer(iCapID, BiTwain.GetContainerOfCapability(iCapID, 0));
			switch(iCapContainer)
			{
				case 1:
					STCONTAINER.Text = "ONE VALUE";
					break;
				case 8:
					STCONTAINER.Text = "RANGE";
					break;
				case 2:
					STCONTAINER.Text = "ENUMERATION";
					break;
				case 4:
					STCONTAINER.Text = "ARRAY";
					break;
				default:
					LBLIST.Items.Add("Error getting " + LBCAPS.Text + " container.");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					break;
			}
			
			// Button states are updated last, from the container value that GetContainer resolved.
			SetBtnsState(iCapID, iCapContainer);
		}

		/// <summary>
		/// Operation 0 governs the Get button and operation 1 governs Set, Reset and the input box,
		/// as reported by IsAvailableOperation for this capability.
		/// </summary>
		private void SetBtnsState(int capID, int capContainer)
		{
			if(BiTwain.IsAvailableOperation(capID, 0))
				BTNGET.Enabled = true;
			else
				BTNGET.Enabled = false;

			if(BiTwain.IsAvailableOperation(capID, 1))
			{
				BTNSET.Enabled = true;
				BTNRESET.Enabled = true;
				EDTSET.Enabled = true;
			}
			else
			{
				BTNSET.Enabled = false;
				BTNRESET.Enabled = false;
				EDTSET.Enabled = false;
			}

			// Get Default and Get Current read a single value through GetCapabilityOneValue, so
			// they are enabled only for the one-value and enumeration containers.
			if((capContainer == 1) || (capContainer == 2))
			{
				BTNGETDEFAULT.Enabled = true;
				BTNGETCURRENT.Enabled = true;
			}
			else
			{
				BTNGETDEFAULT.Enabled = false;
				BTNGETCURRENT.Enabled = false;
			}
		}

		//returns container after checking if it is supported
		private int GetContainer(int capID, int container)
		{
			Int64 hCapValue;

			if(container == 1)
				return 1;
			if(container == 2)
				return 2;
			if(container == 4)
				return 4;
			if(container == 8)
				return 8;
			if((container & 8) > 0)				//RANGE
			{
				hCapValue = BiTwain.GetCapabilityRange(capID, TwainConstants.MSG_GET);
				// The handle is only a probe: it is released at once and just the container kind
				// is returned, so callers must fetch the data again.
				if(hCapValue > 0)
				{
					BiTwain.ReleaseData(hCapValue);
					return 8;
				}
			}
			if((container & 2) > 0)		//ENUM
			{
				hCapValue = BiTwain.GetCapabilityEnum(capID, TwainConstants.MSG_GET);
				if(hCapValue > 0)
				{
					BiTwain.ReleaseData(hCapValue);
					return 2;
				}
			}
			if((container & 4) > 0)				//ARRAY
			{
				hCapValue = BiTwain.GetCapabilityArray(capID, TwainConstants.MSG_GET);
				if(hCapValue > 0)
				{
					BiTwain.ReleaseData(hCapValue);
					return 4;
				}
			}
			// With no fetch succeeding, and for any other value including 0, the result is
			// one-value.
			if((container & 1) > 0)			//ONEVALUE
			{
				return 1;
			}
			return 1;
		}

		/// <summary>
		/// Sends MSG_RESET for the selected capability and only logs the result; the values list is
		/// not refreshed, so Get must be pressed again to see the new value.
		/// </summary>
		private void BTNRESET_Click(object sender, System.EventArgs e)
		{
			int iCapID;
			int iRet;

			iCapID = BiTwain.GetIDOfCapability(LBCAPS.Text);
			iRet = BiTwain.SetCapabilityOneNumValue(iCapID, TwainConstants.MSG_RESET, 0f);
			if(iRet == TwainConstants.STATUS_SUCCESS)
			{
				LBLIST.Items.Add("Resetting operation of " + LBCAPS.Text + " succeded");
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			else
			{
				LBLIST.Items.Add("Resetting operation of " + LBCAPS.Text + " failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
		}

		/// <summary>
		/// Checks the typed text against the capability's data type before sending it: string types
		/// are length-checked and sent as strings, while integer, boolean and fixed-point types are
		/// checked for format and sent as a number.
		/// </summary>
		private void BTNSET_Click(object sender, System.EventArgs e)
		{
			int iCapID;
			int iRet;
			int iTextLen;
			int iType;
			string szValue;
			bool bStr;

			iCapID = BiTwain.GetIDOfCapability(LBCAPS.Text);
			bStr = false;

			iTextLen = EDTSET.Text.Length;
			// An empty input is rejected before the type lookup, so no call is made to the
			// control.
			if(iTextLen == 0)
			{
				System.Windows.Forms.MessageBox.Show("You must enter the new value.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
				EDTSET.Focus();
				return;
			}

			iType = BiTwain.GetTypeOfCapability(iCapID);
			switch(iType)
			{
				case TwainConstants.TW_STR32:
					{
						// bStr routes the value to SetCapabilityOneStrValue instead of the numeric
						// setter.
						bStr = true;
						if(iTextLen > 33)
						{
							System.Windows.Forms.MessageBox.Show("Number of characters must be less than 34.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
							EDTSET.Focus();
							return;
						}
						else
							break;
					}
				case TwainConstants.TW_STR64:
					{
						bStr = true;
						if(iTextLen > 64)
						{
							System.Windows.Forms.MessageBox.Show("Number of characters must be less than 65.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
							EDTSET.Focus();
							return;
						}
						else
							break;
					}
				case TwainConstants.TW_STR128:
					{
						bStr = true;
						if(iTextLen > 128)
						{
							System.Windows.Forms.MessageBox.Show("Number of characters must be less than 129.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
							EDTSET.Focus();
							return;
						}
						else
							break;
					}
				case TwainConstants.TW_STR255:
					{
						bStr = true;
						if(iTextLen > 255)
						{
							System.Windows.Forms.MessageBox.Show("Number of characters must be less than 256.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
							EDTSET.Focus();
							return;
						}
						else
							break;
					}
				case TwainConstants.TW_STR1024:
					{
						bStr = true;
						if(iTextLen > 1024)
						{
							System.Windows.Forms.MessageBox.Show("Number of characters must be less than 1025.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
							EDTSET.Focus();
							return;
						}
						else
							break;
					}
				case 0:
				case TwainConstants.TW_INT16:
				case TwainConstants.TW_INT32:
				case TwainConstants.TW_UINT8:
				case TwainConstants.TW_UINT16:
				case TwainConstants.TW_UINT32:
					{
						try
						{
							// The converted value is discarded; the call only checks that the text
							// parses as an int, so "3.5" or "abc" throws and shows the integer
							// message.
							Convert.ToInt32(EDTSET.Text);
						}
						catch (Exception)
						{
							System.Windows.Forms.MessageBox.Show("You must enter an integer value.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
							EDTSET.Focus();
							return;
						}
						break;
					}
				case TwainConstants.TW_BOOL:
					{
						// Compared in upper case, so "true", "True" and "TRUE" are all accepted.
						if((EDTSET.Text.ToUpper() != "FALSE") && (EDTSET.Text.ToUpper() != "TRUE"))
						{
							System.Windows.Forms.MessageBox.Show("You must enter 'TRUE' or 'FALSE'.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
							EDTSET.Focus();
							return;
						}
						break;
					}
				case TwainConstants.TW_FIX32:
					{
						try
						{
							Convert.ToDouble(EDTSET.Text);
						}
						catch (Exception)
						{
							System.Windows.Forms.MessageBox.Show("You must enter a numeric value.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
							EDTSET.Focus();
							return;
						}
						break;
					}
			}

			if(!bStr)
			{
				if(iType == TwainConstants.TW_BOOL)
				{
					// A boolean is sent as the number 0 for FALSE and 1 for TRUE.
					if(EDTSET.Text.ToUpper() == "FALSE")
						szValue = "0";
					else
						szValue = "1";
				}
				else
					szValue = EDTSET.Text;
				// Every numeric type, including the boolean, goes through one setter as a
				// single-precision float parsed from the text.
				iRet = BiTwain.SetCapabilityOneNumValue(iCapID, TwainConstants.MSG_SET, Convert.ToSingle(szValue));
			}
			else
				iRet = BiTwain.SetCapabilityOneStrValue(iCapID, TwainConstants.MSG_SET, EDTSET.Text);

			if(iRet == TwainConstants.STATUS_SUCCESS)
			{
				LBLIST.Items.Add("Setting operation of " + LBCAPS.Text + " succeded");
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			else
			{
				LBLIST.Items.Add("Setting operation of " + LBCAPS.Text + " failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			// The input is cleared whether the set succeeded or failed.
			EDTSET.Clear();
		}

		private void BTNCLEAR_Click(object sender, System.EventArgs e)
		{
			LBLIST.Items.Clear();
		}

		/// <summary>
		/// Reads the default with MSG_GETDEFAULT as a string and tries to show a text label for it;
		/// if the string does not parse as an int, Convert throws, the empty catch keeps szText
		/// empty, and the raw string is shown instead (for example "1.5").
		/// </summary>
		private void BTNGETDEFAULT_Click(object sender, System.EventArgs e)
		{
			int iCapID;
			string szValue;
			string szText = "";

			iCapID = BiTwain.GetIDOfCapability(LBCAPS.Text);
			LBVALUES.Items.Clear();
			szValue = BiTwain.GetCapabilityOneValue(iCapID, TwainConstants.MSG_GETDEFAULT);
			if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
			{
				try
				{
					szText = BiTwain.GetTextOfCapValue(iCapID, Convert.ToInt32(szValue));
				}
				catch (Exception)
				{}

				if(szText.Length > 0)
					LBVALUES.Items.Add("Default Value: " + szText);
				else
					LBVALUES.Items.Add("Default Value: " + szValue);

				LBLIST.Items.Add("Getting default value of " + LBCAPS.Text + " succeded");
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			else
			{
				LBLIST.Items.Add("Getting default value of " + LBCAPS.Text + " failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
		}

		/// <summary>
		/// Same path as Get Default but with MSG_GETCURRENT and a "Current Value" prefix.
		/// </summary>
		private void BTNGETCURRENT_Click(object sender, System.EventArgs e)
		{
			int iCapID;
			string szValue;
			string szText = "";

			iCapID = BiTwain.GetIDOfCapability(LBCAPS.Text);
			LBVALUES.Items.Clear();
			szValue = BiTwain.GetCapabilityOneValue(iCapID, TwainConstants.MSG_GETCURRENT);
			if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
			{
				try
				{
					szText = BiTwain.GetTextOfCapValue(iCapID, Convert.ToInt32(szValue));
				}
				catch (Exception)
				{}

				if(szText.Length > 0)
					LBVALUES.Items.Add("Current Value: " + szText);
				else
					LBVALUES.Items.Add("Current Value: " + szValue);

				LBLIST.Items.Add("Getting current value of " + LBCAPS.Text + " succeded");
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			else
			{
				LBLIST.Items.Add("Getting current value of " + LBCAPS.Text + " failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
		}

		/// <summary>
		/// Re-resolves the container and lists values according to its kind; every branch logs
		/// success or the control's error string.
		/// </summary>
		private void BTNGET_Click(object sender, System.EventArgs e)
		{
			int iCapID;
			string szValue;
			string szText = "";
			Int64 hValue;
			double fValue;
			int i;
			int iCapContainer;

			iCapID = BiTwain.GetIDOfCapability(LBCAPS.Text);
			LBVALUES.Items.Clear();

			iCapContainer = GetContainer(iCapID, BiTwain.GetContainerOfCapability(iCapID, 0));
			switch(iCapContainer)
			{
				case 1:
					// One-value case: the value is shown without a prefix, as a text label when
					// one exists for it, otherwise as the raw string.
					szValue = BiTwain.GetCapabilityOneValue(iCapID, TwainConstants.MSG_GET);
					if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
					{
						try
						{
							szText = BiTwain.GetTextOfCapValue(iCapID, Convert.ToInt32(szValue));
						}
						catch (Exception)
						{}

						if(szText.Length > 0)
							LBVALUES.Items.Add(szText);
						else
							LBVALUES.Items.Add(szValue);

						LBLIST.Items.Add("Getting operation of " + LBCAPS.Text + " succeded");
						LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					}
					else
					{
						LBLIST.Items.Add("Getting operation of " + LBCAPS.Text + " failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
						LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					}
					break;
				case 2:
					hValue = BiTwain.GetCapabilityEnum(iCapID, TwainConstants.MSG_GET);
					if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
					{
						// After each enumeration read, ErrorCode 1 is taken to mean no usable
						// value and "Invalid" is shown instead of the number.
						fValue = BiTwain.GetCurrentValueFromEnum(hValue);
						if(BiTwain.ErrorCode != 1)
							LBVALUES.Items.Add("Current Value: " + Convert.ToString(fValue));
						else
							LBVALUES.Items.Add("Current Value: Invalid");
						fValue = BiTwain.GetDefaultValueFromEnum(hValue);
						if(BiTwain.ErrorCode != 1)
							LBVALUES.Items.Add("Default Value: " + Convert.ToString(fValue));
						else
							LBVALUES.Items.Add("Default Value: Invalid");
						for(i = 0; i < BiTwain.GetNumOfItemsInEnum(hValue); i++)
						{
							fValue = BiTwain.GetItemFromEnum(hValue, i);
							try
							{
								// Convert.ToInt32 on a double rounds to the nearest integer with
								// ties to even, so 2.5 becomes 2 before the label lookup.
								szText = BiTwain.GetTextOfCapValue(iCapID, Convert.ToInt32(fValue));
							}
							catch (Exception)
							{}
							if(szText.Length > 0)
								LBVALUES.Items.Add("[" + Convert.ToString(i) + "] " + Convert.ToString(fValue) + "   -   " + szText);
							else
								LBVALUES.Items.Add("[" + Convert.ToString(i) + "] " + Convert.ToString(fValue));
						}
						// The enumeration handle is released only after all items are read, and
						// only on the success branch, where it was obtained.
						BiTwain.ReleaseData(hValue);
						LBLIST.Items.Add("Getting operation of " + LBCAPS.Text + " succeded");
						LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					}
					else
					{
						LBLIST.Items.Add("Getting operation of " + LBCAPS.Text + " failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
						LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					}
					break;
				case 4:
					// An array shows no current or default value, only indexed items with their
					// text labels.
					hValue = BiTwain.GetCapabilityArray(iCapID, TwainConstants.MSG_GET);
					if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
					{
						for(i = 0; i < BiTwain.GetNumOfItemsInArray(hValue); i++)
						{
							fValue = BiTwain.GetItemFromArray(hValue, i);
							try
							{
								szText = BiTwain.GetTextOfCapValue(iCapID, Convert.ToInt32(fValue));
							}
							catch (Exception)
							{}
							if(szText.Length > 0)
								LBVALUES.Items.Add("[" + Convert.ToString(i) + "] " + Convert.ToString(fValue) + "   -   " + szText);
							else
								LBVALUES.Items.Add("[" + Convert.ToString(i) + "] " + Convert.ToString(fValue));
						}
						BiTwain.ReleaseData(hValue);
						LBLIST.Items.Add("Getting operation of " + LBCAPS.Text + " succeded");
						LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					}
					else
					{
						LBLIST.Items.Add("Getting operation of " + LBCAPS.Text + " failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
						LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					}
					break;
				case 8:
					hValue = BiTwain.GetCapabilityRange(iCapID, TwainConstants.MSG_GET);
					if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
					{
						// A range is shown as five values read from one handle, which is released
						// after the last read.
						LBVALUES.Items.Add("Minimum Value: " + Convert.ToString(BiTwain.GetMinValueFromRange(hValue)));
						LBVALUES.Items.Add("Maximum Value: " + Convert.ToString(BiTwain.GetMaxValueFromRange(hValue)));
						LBVALUES.Items.Add("Step: " + Convert.ToString(BiTwain.GetStepValueFromRange(hValue)));
						LBVALUES.Items.Add("Current Value: " + Convert.ToString(BiTwain.GetCurrentValueFromRange(hValue)));
						LBVALUES.Items.Add("Default Value: " + Convert.ToString(BiTwain.GetDefaultValueFromRange(hValue)));
						BiTwain.ReleaseData(hValue);
						LBLIST.Items.Add("Getting operation of " + LBCAPS.Text + " succeded");
						LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					}
					else
					{
						LBLIST.Items.Add("Getting operation of " + LBCAPS.Text + " failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
						LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					}
					break;	
			}
		}

		/// <summary>
		/// The main form is disabled while the control runs Action 3 and then Action 1, so it
		/// cannot be clicked during the source selection, and is enabled again before the
		/// capability list is rebuilt.
		/// </summary>
		private void BTNSELECTSOURCE_Click(object sender, System.EventArgs e)
		{
			int iRet;

			this.Enabled = false;
			BiTwain.Action = 3;
			BiTwain.Action = 1;
			this.Enabled = true;

			// Error handling matches startup: error 6 disables the controls and keeps the window,
			// any other failure closes it.
			iRet = FillCapabilityListBox();
			if(iRet == 6)
			{
				System.Windows.Forms.MessageBox.Show("Error getting scanning information. Possible errors:\n" +
					"1. Scanner is not connected.\n" +
					"2. Compatibility error.\n" +
					"Error code: " + Convert.ToString(this.BiTwain.ErrorCode), "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
				DisableAllItems();
				return;
			}
			else if(iRet != TwainConstants.STATUS_SUCCESS)
			{
				System.Windows.Forms.MessageBox.Show("Error in inicializing the appication.", "TWAIN Sample", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error);
				Close();
				return;
			}

			// Needed because an earlier failure may have left everything disabled through
			// DisableAllItems.
			EnableAllItems();

			LBCAPS.SelectedIndex = 0;
			LBCAPS_SelectedIndexChanged(this, null);

			InitNameOfDS();
		}

		/// <summary>
		/// Does not test Checked, so it also runs when the display option is cleared; the other
		/// four mode handlers switch the view-image box off.
		/// </summary>
		private void RBDISPLAY_CheckedChanged(object sender, System.EventArgs e)
		{
			CHKVIEWIMAGE.Enabled = true;
			CHKVIEWIMAGE.Checked = true;
		}

		private void RBFILE_CheckedChanged(object sender, System.EventArgs e)
		{
			CHKVIEWIMAGE.Enabled = false;
			CHKVIEWIMAGE.Checked = false;			
		}

		private void RBCLIPBOARD_CheckedChanged(object sender, System.EventArgs e)
		{
			CHKVIEWIMAGE.Enabled = false;
			CHKVIEWIMAGE.Checked = false;
		}

		private void RBSWBATCH_CheckedChanged(object sender, System.EventArgs e)
		{
			CHKVIEWIMAGE.Enabled = false;
			CHKVIEWIMAGE.Checked = false;
		}

		private void RBHWBATCH_CheckedChanged(object sender, System.EventArgs e)
		{
			CHKVIEWIMAGE.Enabled = false;
			CHKVIEWIMAGE.Checked = false;
		}

		/// <summary>
		/// Counts and logs each page of a batch, then releases any page image at once; batch pages
		/// are never displayed.
		/// </summary>
		private void BiTwain_BatchPageDone(object sender, AxBITWAINLib._DBiTwainEvents_BatchPageDoneEvent e)
		{
			m_iBatchPagesCount++;
			LBLIST.Items.Add(Convert.ToString(m_iBatchPagesCount) + ". page scanned and saved from the feeder");
			LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			if(e.hDibOutput > 0)
				BiTwain.ReleaseData(e.hDibOutput);
		}

		/// <summary>
		/// The completion message follows the flags set by the scan starter that ran last:
		/// clipboard first, then display, otherwise file.
		/// </summary>
		private void BiTwain_Done(object sender, AxBITWAINLib._DBiTwainEvents_DoneEvent e)
		{
			if(m_bClipboard)
				LBLIST.Items.Add("Scanning to clipboard finished successfully");
			else if(m_bDisplay)
				LBLIST.Items.Add("Scanning to display finished successfully");
			else
				LBLIST.Items.Add("Scanning to file finished successfully");
			LBLIST.SelectedIndex = LBLIST.Items.Count - 1;

			// Ownership of the image handle: it is passed on to the viewer when viewing is ticked,
			// otherwise released here; the view box can only be ticked in display mode.
			if((e.hDibOutput > 0) && CHKVIEWIMAGE.Checked)
				ShowScannedImage(e.hDibOutput);
			else if(e.hDibOutput > 0)
				BiTwain.ReleaseData(e.hDibOutput);
		}

		private void BiTwain_FeederIsEmpty(object sender, System.EventArgs e)
		{
			LBLIST.Items.Add("Feeder is empty");
			LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
		}

		private void BiTwain_TwError(object sender, AxBITWAINLib._DBiTwainEvents_TwErrorEvent e)
		{
			// Line breaks are turned into spaces so a multi-line error fits on one list row.
			string szMsg = e.errorStr.Replace('\n', ' ');
			LBLIST.Items.Add(szMsg);
			LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
		}

		/// <summary>
		/// Collects the scan area, units and file format from the source, picks a default output
		/// file, then opens the dialog that matches the chosen mode and starts the scan only if the
		/// dialog returns OK. A failed query is only logged, and its default is kept: a zero area,
		/// units 0 and format -1.
		/// </summary>
		private void BTNSCAN_Click(object sender, System.EventArgs e)
		{
			Int64 hScanArea;
			float rLeft = 0f;
			float rRight = 0f;
			float rTop = 0f;
			float rBottom = 0f;
			string szValue;
			string szMeasure="";
			string szFile;
			int uValue = 0;
			short imageFileFormat = -1;

			// Applied before any dialog opens, so it holds even when the dialog is cancelled.
			BiTwain.SetKeepTwainScanDialogOpen(this.checkBoxKeepTwainDialogOpen.Checked);

			//Get scan area
			hScanArea = BiTwain.GetScanArea();
			if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
			{
				// Coordinate indices 0 to 3 are stored as left, top, right and bottom; the area
				// handle is released right after.
				rLeft = BiTwain.GetScanAreaCoord(hScanArea, 0);		
				rTop = BiTwain.GetScanAreaCoord(hScanArea, 1);	
				rRight = BiTwain.GetScanAreaCoord(hScanArea, 2);	
				rBottom = BiTwain.GetScanAreaCoord(hScanArea, 3);	
				BiTwain.ReleaseData(hScanArea);
				LBLIST.Items.Add("Getting scanning area succeded");
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			else
			{
				LBLIST.Items.Add("Getting scanning area failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			//Get ICAP_UNITS
			szValue = BiTwain.GetCapabilityOneValue(TwainConstants.ICAP_UNITS, TwainConstants.MSG_GETCURRENT);
			if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
			{
				uValue = Convert.ToInt32(szValue);
				LBLIST.Items.Add("Getting current value of ICAP_UNITS succeded");
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			else
			{
				LBLIST.Items.Add("Getting current value of ICAP_UNITS failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			//Get ICAP_IMAGEFILEFORMAT
			szValue = BiTwain.GetCapabilityOneValue(TwainConstants.ICAP_IMAGEFILEFORMAT, TwainConstants.MSG_GETCURRENT);
			if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
			{
				imageFileFormat = Convert.ToInt16(szValue);
				LBLIST.Items.Add("Getting current value of ICAP_IMAGEFILEFORMAT succeded");
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			else
			{
				LBLIST.Items.Add("Getting current value of ICAP_IMAGEFILEFORMAT failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			//select file name for saving
			switch(imageFileFormat)
			{
				// Single- and multi-page TIFF share the TEST.tif name in the application folder.
				case TwainConstants.TWFF_TIFF:
				case TwainConstants.TWFF_TIFFMULTI:	//no SetMultipageFile()
					szFile = System.Windows.Forms.Application.StartupPath + "\\TEST.tif";
					break;
				case TwainConstants.TWFF_BMP:
					szFile = System.Windows.Forms.Application.StartupPath + "\\TEST.bmp";
					break;
				case TwainConstants.TWFF_JPEG:
					szFile = System.Windows.Forms.Application.StartupPath + "\\TEST.jpg";
					break;
				case TwainConstants.TWFF_PNG:
					szFile = System.Windows.Forms.Application.StartupPath + "\\TEST.png";
					break;
				// Any other format, including the -1 left by a failed query, falls back to
				// TEST.bmp.
				default:
					szFile = System.Windows.Forms.Application.StartupPath + "\\TEST.bmp";
					break;
			}
			// Software batch always gets a .tif name, whatever format was reported.
			if(RBSWBATCH.Checked)
				szFile = System.Windows.Forms.Application.StartupPath + "\\TEST.tif";

			//get measurement
			switch(uValue)
			{
				case TwainConstants.TWUN_INCHES:
					szMeasure = "Inch";
					break;
				case TwainConstants.TWUN_CENTIMETERS:
					szMeasure = "Centimeter";
					break;
				case TwainConstants.TWUN_PICAS:
					szMeasure = "Picas";
					break;
				case TwainConstants.TWUN_POINTS:
					szMeasure = "Point";
					break;
				case TwainConstants.TWUN_TWIPS:
					szMeasure = "Twip";
					break;
				case TwainConstants.TWUN_PIXELS:
					szMeasure = "Pixel";
					break;
			}

			//open special scanning dialog
			if(RBDISPLAY.Checked)
			{
				// Display mode needs no file, so the name is empty and Browse is disabled.
				FormScan formScan = new FormScan();
				formScan.rLeft = rLeft;
				formScan.rRight = rRight;
				formScan.rTop = rTop;
				formScan.rBottom = rBottom;
				formScan.szFile = "";	
				formScan.BTNBROWSE.Enabled = false;
				formScan.szMeasurement = szMeasure;

				// The scan takes the area and UI choice as edited in the dialog, not the values
				// queried above.
				if(formScan.ShowDialog() == DialogResult.OK)
					ScanToDisplay(formScan.rLeft, formScan.rTop, formScan.rRight, formScan.rBottom, formScan.bUI);
			}
			else if(RBFILE.Checked)
			{
				FormScan formScan = new FormScan();
				formScan.rLeft = rLeft;
				formScan.rRight = rRight;
				formScan.rTop = rTop;
				formScan.rBottom = rBottom;
				formScan.szFile = szFile;		
				formScan.BTNBROWSE.Enabled = true;
				formScan.szMeasurement = szMeasure;
				// Only file mode passes the image format to the single-scan dialog.
				formScan.m_ImageFormat = imageFileFormat;
				if(formScan.ShowDialog() == DialogResult.OK)
					ScanToFile(formScan.szFile, formScan.rLeft, formScan.rTop, formScan.rRight, formScan.rBottom, formScan.bUI);
			}
			else if(RBCLIPBOARD.Checked)
			{
				FormScan formScan = new FormScan();
				formScan.rLeft = rLeft;
				formScan.rRight = rRight;
				formScan.rTop = rTop;
				formScan.rBottom = rBottom;
				formScan.szFile = "";
				formScan.BTNBROWSE.Enabled = false;
				formScan.szMeasurement = szMeasure;
				if(formScan.ShowDialog() == DialogResult.OK)
					ScanToClp(formScan.rLeft, formScan.rTop, formScan.rRight, formScan.rBottom, formScan.bUI);
			}
			else if(RBSWBATCH.Checked)
			{
				// Answering No returns before any dialog or feeder setting is touched.
				if(MessageBox.Show("You can use this option, if the scanner has automatic document feeder.\nDo you want to continue?", "TWAIN Sample", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
					return;
				FormBatchScan formBatchScan = new FormBatchScan();
				// The compression is seeded from GetScanMode and returned by the dialog for
				// SetBatchScanImageCompression.
				formBatchScan.ImageComp = BiTwain.GetScanMode();
				formBatchScan.rLeft = rLeft;
				formBatchScan.rRight = rRight;
				formBatchScan.rTop = rTop;
				formBatchScan.rBottom = rBottom;
				formBatchScan.szFile = szFile;
				formBatchScan.BTNBROWSE.Enabled = true;
				formBatchScan.szMeasurement = szMeasure;
				formBatchScan.m_ImageFormat = imageFileFormat;
				formBatchScan.m_bHWBatchScan = false;
				if(formBatchScan.ShowDialog()  == DialogResult.OK)
					SoftwareBatchScanning(formBatchScan.szFile, formBatchScan.rLeft, formBatchScan.rTop, formBatchScan.rRight, formBatchScan.rBottom, formBatchScan.bUI, formBatchScan.MultiPage, formBatchScan.NumOfPages, formBatchScan.ImageComp);
			}
			else if(RBHWBATCH.Checked)
			{
				if(MessageBox.Show("You can use this option, if the scanner has capability for batch scanning.\nDo you want to continue?", "TWAIN Sample", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
					return;
				FormBatchScan formBatchScan = new FormBatchScan();
				formBatchScan.ImageComp = BiTwain.GetScanMode();
				formBatchScan.rLeft = rLeft;
				formBatchScan.rRight = rRight;
				formBatchScan.rTop = rTop;
				formBatchScan.rBottom = rBottom;
				formBatchScan.szFile = szFile;
				formBatchScan.BTNBROWSE.Enabled = true;
				formBatchScan.szMeasurement = szMeasure;
				formBatchScan.m_ImageFormat = imageFileFormat;
				formBatchScan.m_bHWBatchScan = true;
				// Hardware batch disables compression choice and forces multi-page off unless the
				// source format is multi-page TIFF.
				formBatchScan.CBCOMPRESSION.Enabled = false;
				if(imageFileFormat != TwainConstants.TWFF_TIFFMULTI)
				{
					formBatchScan.CHKSCANMULTIPAGE.Checked = false;
					formBatchScan.CHKSCANMULTIPAGE.Enabled = false;
				}
				if(formBatchScan.ShowDialog()  == DialogResult.OK)
					HardwareBatchScanning(formBatchScan.szFile, formBatchScan.rLeft, formBatchScan.rTop, formBatchScan.rRight, formBatchScan.rBottom, formBatchScan.bUI, formBatchScan.MultiPage, (short)formBatchScan.NumOfPages);
			}
		}

		/// <summary>
		/// The area is sent only when the source UI is turned off; with the UI on, the dialog's
		/// coordinates are not passed to the control.
		/// </summary>
		private void ScanToDisplay(float rLeft, float rTop, float rRight, float rBottom, bool bUI)
		{
			if(bUI)
				BiTwain.EnableUI = 1;
			else
				BiTwain.EnableUI = 0;
			if(!bUI)
			{
				BiTwain.SetScanArea(rLeft, rTop, rRight, rBottom);
				if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
				{
					LBLIST.Items.Add("Setting scan area succeded");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
				else
				{
					LBLIST.Items.Add("Setting scan area failed");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
			}
			LBLIST.Items.Add("Scanning to the display started");
			LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			// The flags are set before Action is assigned so they are already in place when the
			// Done handler reads them.
			m_bClipboard = false;
			m_bDisplay = true;
			// An empty FileAcquire selects no output file for this scan.
			BiTwain.FileAcquire = "";	
			BiTwain.Action = 2;
		}

		private void ScanToFile(string szFile, float rLeft, float rTop, float rRight, float rBottom, bool bUI)
		{
			if(bUI)
				BiTwain.EnableUI = 1;
			else
				BiTwain.EnableUI = 0;
			if(!bUI)
			{
				BiTwain.SetScanArea(rLeft, rTop, rRight, rBottom);
				if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
				{
					LBLIST.Items.Add("Setting scan area succeded");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
				else
				{
					LBLIST.Items.Add("Setting scan area failed");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
			}
			LBLIST.Items.Add("Scanning to file started");
			LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			m_bClipboard = false;
			m_bDisplay = false;
			BiTwain.FileAcquire = szFile;
			// File mode always asks for one page with the multi-page flag false.
			BiTwain.SetAcquirePages(1, false);
			BiTwain.Action = 2;
		}

		private void ScanToClp(float rLeft, float rTop, float rRight, float rBottom, bool bUI)
		{
			if(bUI)
				BiTwain.EnableUI = 1;
			else
				BiTwain.EnableUI = 0;
			if(!bUI)
			{
				BiTwain.SetScanArea(rLeft, rTop, rRight, rBottom);
				if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
				{
					LBLIST.Items.Add("Setting scan area succeded");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
				else
				{
					LBLIST.Items.Add("Setting scan area failed");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
			}
			LBLIST.Items.Add("Scanning to the display started");
			LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			m_bClipboard = true;
			m_bDisplay = false;
			BiTwain.FileAcquire = "";	
			// Clipboard mode uses Action 4, unlike the Action 2 used by display, file and hardware
			// batch scans.
			BiTwain.Action = 4;
		}

		/// <summary>
		/// Prepares the feeder, then starts a software batch: feeder enabled and auto-feed set to 1
		/// if either is off, with any read or write failure logged and the scan abandoned; an empty
		/// feeder is only logged and the scan still starts.
		/// </summary>
		private void SoftwareBatchScanning(string szFile ,float rLeft, float rTop, float rRight, float rBottom, bool bUI, bool MultiPage, int NumOfPages, int ImageComp)
		{
			int iRet;
			string szValue;
			bool bFeederEnable;

			//get feeder enabled
			bFeederEnable = BiTwain.GetFeederEnabled();
			if(BiTwain.ErrorCode != TwainConstants.STATUS_SUCCESS)
			{
				LBLIST.Items.Add("Getting current value of CAP_FEEDERENABLED failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				return;
			}
			//set feeder enabled
			if(!bFeederEnable)
			{
				iRet = BiTwain.SetFeederEnable(true);
				if(iRet != TwainConstants.STATUS_SUCCESS)
				{
					LBLIST.Items.Add("Setting current value of CAP_FEEDERENABLED failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					return;
				}
			}
			//get CAP_AUTOFEED
			szValue = BiTwain.GetCapabilityOneValue(TwainConstants.CAP_AUTOFEED, TwainConstants.MSG_GETCURRENT);
			if(BiTwain.ErrorCode != TwainConstants.STATUS_SUCCESS)
			{
				LBLIST.Items.Add("Getting current value of CAP_AUTOFEED failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				return;
			}
			//set CAP_AUTOFEED
			if(Convert.ToInt32(szValue) == 0)
			{
				iRet = BiTwain.SetCapabilityOneNumValue(TwainConstants.CAP_AUTOFEED, TwainConstants.MSG_SET, 1);
				if(iRet != TwainConstants.STATUS_SUCCESS)
				{
					LBLIST.Items.Add("Setting current value of CAP_AUTOFEED failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					return;
				}
			}
			if(!BiTwain.IsFeederLoaded())
			{
				LBLIST.Items.Add("Feeder is empty" + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			if(bUI)
				BiTwain.EnableUI = 1;
			else
				BiTwain.EnableUI = 0;
			if(!bUI)
			{
				iRet = BiTwain.SetScanArea(rLeft, rTop, rRight, rBottom);
				if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
				{
					LBLIST.Items.Add("Setting scan area succeded");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
				else
				{
					LBLIST.Items.Add("Setting scan area failed");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
			}
			LBLIST.Items.Add("Software Batch scanning started");
			LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			// The page counter is zeroed before the scan starts so BatchPageDone numbering begins
			// at 1.
			m_iBatchPagesCount=0;
			m_bClipboard = false;
			m_bDisplay = false;
			// Convert.ToInt16 throws OverflowException if the compression value lies outside the
			// short range.
			BiTwain.SetBatchScanImageCompression(Convert.ToInt16(ImageComp));
			BiTwain.BatchScanImageCount = NumOfPages;
			BiTwain.FileAcquire = szFile;	
			BiTwain.MultiPage = MultiPage;
			// The batch count, file, multi-page flag and compression are all set on the control
			// before Action 5 starts the scan.
			BiTwain.Action = 5;
		}

		/// <summary>
		/// Same feeder preparation as the software batch, but the page count and multi-page flag go
		/// through SetAcquirePages and the scan starts with Action 2.
		/// </summary>
		private void HardwareBatchScanning(string szFile, float rLeft, float rTop, float rRight, float rBottom, bool bUI, bool MultiPage, short NumOfPages)
		{
			int iRet;
			string szValue;
			bool bFeederEnable;

			//get feeder enabled
			bFeederEnable = BiTwain.GetFeederEnabled();
			if(BiTwain.ErrorCode != TwainConstants.STATUS_SUCCESS)
			{
				LBLIST.Items.Add("Getting current value of CAP_FEEDERENABLED failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				return;
			}
			//set feeder enabled
			if(!bFeederEnable)
			{
				iRet = BiTwain.SetFeederEnable(true);
				if(iRet != TwainConstants.STATUS_SUCCESS)
				{
					LBLIST.Items.Add("Setting current value of CAP_FEEDERENABLED failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					return;
				}
			}
			//get CAP_AUTOFEED
			szValue = BiTwain.GetCapabilityOneValue(TwainConstants.CAP_AUTOFEED, TwainConstants.MSG_GETCURRENT);
			if(BiTwain.ErrorCode != TwainConstants.STATUS_SUCCESS)
			{
				LBLIST.Items.Add("Getting current value of CAP_AUTOFEED failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				return;
			}
			//set CAP_AUTOFEED
			if(Convert.ToInt32(szValue) == 0)
			{
				iRet = BiTwain.SetCapabilityOneNumValue(TwainConstants.CAP_AUTOFEED, TwainConstants.MSG_SET, 1);
				if(iRet != TwainConstants.STATUS_SUCCESS)
				{
					LBLIST.Items.Add("Setting current value of CAP_AUTOFEED failed. Error: " + BiTwain.GetErrorString(BiTwain.ErrorCode));
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
					return;
				}
			}
			if(!BiTwain.IsFeederLoaded())
			{
				LBLIST.Items.Add("Feeder is empty" + BiTwain.GetErrorString(BiTwain.ErrorCode));
				LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			}
			if(bUI)
				BiTwain.EnableUI = 1;
			else
				BiTwain.EnableUI = 0;
			if(!bUI)
			{
				iRet = BiTwain.SetScanArea(rLeft, rTop, rRight, rBottom);
				if(BiTwain.ErrorCode == TwainConstants.STATUS_SUCCESS)
				{
					LBLIST.Items.Add("Setting scan area succeded");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
				else
				{
					LBLIST.Items.Add("Setting scan area failed");
					LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
				}
			}
			LBLIST.Items.Add("Hardware Batch scanning started");
			LBLIST.SelectedIndex = LBLIST.Items.Count - 1;
			m_iBatchPagesCount=0;
			m_bClipboard = false;
			m_bDisplay = false;
			BiTwain.FileAcquire = szFile;	
			BiTwain.SetAcquirePages(NumOfPages, MultiPage);
			BiTwain.Action = 2;
		}

		/// <summary>
		/// Gives the DIB handle to a new viewer's BiDisp without releasing it here; Show is
		/// modeless, so several images can stay open at once.
		/// </summary>
		private void ShowScannedImage(Int64 hDib)
		{
			FormShowImage formShowImage = new FormShowImage();

			formShowImage.BiDisp.hDib = hDib;
			formShowImage.Show();
		}
	}
}
