/*
 * Shows the tags of one page of a TIFF file in a list and lets the user view, add, change or
 * delete them, with every tag read in this class going through the BITiff1 control. ShowTags does
 * most of the work: it reads the byte order, the page count and each tag of the current page,
 * turns type and value into text through ReturnType, and fills listView1. The constructor, file
 * open and the page slider call it, and so do the add and modify handlers and a confirmed delete.
 * The current file, the page and one tag's fields live in public static members, which the row
 * handlers load from the selected row before opening a dialog. Pages count from 1 in imageNumber
 * but go to the control as imageNumber-1.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.Windows.Forms;

namespace TiffFormBase
{
	public class TiffForm : System.Windows.Forms.Form
	{
		/// <summary>
		/// TIFF tag numbers by name; only those listed in TagNumbers get a name in the list, and
		/// EXISTINGTAGS, NOTEITTAG and HALFTONEHS are in neither lookup array.
		/// </summary>
		protected const int NEWSUBFILETYPE = 254;
		protected const int SUBFILETYPE = 255;
		protected const int IMAGEWIDTH = 256;
		protected const int IMAGELENGTH = 257;
		protected const int BITSPERSAMPLE = 258;
		protected const int COMPRESSION = 259;
		protected const int PHOTOMETRICINTERPRETATION = 262;
		protected const int THRESHHOLDING = 263;
		protected const int CELLWIDTH = 264;
		protected const int CELLLENGTH = 265;
		protected const int FILLORDER = 266;
		protected const int DOCUMENTNAME = 269;
		protected const int IMAGEDESCRIPTION = 270;
		protected const int MAKE = 271;
		protected const int MODEL = 272;
		protected const int STRIPOFFSETS = 273;
		protected const int ORIENTATION = 274;
		protected const int SAMPLESPERPIXEL = 277;
		protected const int ROWSPERSTRIP = 278;
		protected const int STRIPBYTECOUNTS = 279;
		protected const int MINIMUMVALUE = 280;
		protected const int MAXIMUMVALUE = 281;
		protected const int XRESOLUTION = 282;
		protected const int YRESOLUTION = 283;
		protected const int PLANARCONFIG = 284;
		protected const int PAGENAME = 285;
		protected const int XPOSITION = 286;
		protected const int YPOSITION = 287;
		protected const int FREEOFFSETS = 288;
		protected const int FREEBYTECOUNTS = 289;
		protected const int GRAYRESPONSEUNITS = 290;
		protected const int GRAYRESPONSECURVE = 291;
		protected const int GROUP3OPTIONS = 292;
		protected const int GROUP4OPTIONS = 293;
		protected const int RESOLUTIONUNIT = 296;
		protected const int PAGENUMBER = 297;
		protected const int COLORRESPONSEUNIT = 300;
		protected const int COLORRESPONSECURVES = 301;
		protected const int SOFTWARE = 305;
		protected const int DATETIME = 306;
		protected const int ARTIST = 315;
		protected const int HOSTCOMPUTER = 316;
		protected const int PREDICTOR = 317;
		protected const int WHITEPOINT = 318;
		protected const int PRIMARYDHROMATICITIES = 319;
		protected const int COLORMAP = 320;
		protected const int HALFTONEHINTS = 321;
		protected const int JPEGTABLES = 347;
		protected const int EXISTINGTAGS=0;
		protected const int NOTEITTAG = 0x013c;
		protected const int HALFTONEHS = 321;
		protected const int TILEWIDTH = 322;
		protected const int TILELENGTH = 323;
		protected const int TILEOFFSETS = 324;
		protected const int TILEBYTECOUNTS = 325;
		protected const int INKSET = 332;
		protected const int INKNAMES = 333;
		protected const int NUMBEROFINKS = 334;
		protected const int DOTRANGE = 336;
		protected const int TARGETPRINTER = 337;
		protected const int EXTRASAMPLES = 338;
		protected const int SAMPLEFORMAT = 339;
		protected const int SMINSAMPLEVALUE = 340;
		protected const int SMAXSAMPLEVALUE = 341;
		protected const int TRANSFERRANGE = 342;
		protected const int JPEGPROC = 512;
		protected const int JPEGINTERCHANGEFORMAT = 513;
		protected const int JPEGINTERCHANGEFORMATLENGTH = 514;
		protected const int JPEGRESTARTINTERVAL = 515;
		protected const int JPEGLOSLESSPREDICTORS = 517;
		protected const int JPEGPOINTTRANSFORMS = 518;
		protected const int JPEGQTABLES = 519;
		protected const int JPEGDCTABLES = 520;
		protected const int JPEGACTABLES = 521;
		protected const int YCBCRCOEFFICIENTS = 529;
		protected const int YCBCRSUBSAMPLING = 530;
		protected const int YCBCRPOSITIONING = 531;
		protected const int REFERENCEBLACKWHITE = 532;
		protected const int COPYRIGHT = 0x8298;

        /// <summary>
        /// Parallel to TagNames by position: TagNames[j] labels TagNumbers[j], so an entry added to
        /// one must go into the other at the same index, or every later name shifts. An ID found in
        /// neither is shown as ???TAG???.
        /// </summary>
        protected int[] TagNumbers =  {NEWSUBFILETYPE, SUBFILETYPE, IMAGEWIDTH, IMAGELENGTH, BITSPERSAMPLE, COMPRESSION, PHOTOMETRICINTERPRETATION,
									  THRESHHOLDING, CELLWIDTH, CELLLENGTH, FILLORDER, DOCUMENTNAME, IMAGEDESCRIPTION, MAKE, MODEL, STRIPOFFSETS, 
									  ORIENTATION, SAMPLESPERPIXEL, ROWSPERSTRIP, STRIPBYTECOUNTS, MINIMUMVALUE, MAXIMUMVALUE, XRESOLUTION, 
									  YRESOLUTION, PLANARCONFIG, PAGENAME, XPOSITION, YPOSITION, FREEOFFSETS, FREEBYTECOUNTS, GRAYRESPONSEUNITS,
									  GRAYRESPONSECURVE, GROUP3OPTIONS, GROUP4OPTIONS, RESOLUTIONUNIT, PAGENUMBER, COLORRESPONSEUNIT, 
									  COLORRESPONSECURVES, SOFTWARE, DATETIME, ARTIST, HOSTCOMPUTER, PREDICTOR, WHITEPOINT,
									  PRIMARYDHROMATICITIES, COLORMAP, JPEGTABLES, HALFTONEHINTS, TILEWIDTH, TILELENGTH, TILEOFFSETS,
									  TILEBYTECOUNTS, INKSET, INKNAMES, NUMBEROFINKS, DOTRANGE, TARGETPRINTER, EXTRASAMPLES, SAMPLEFORMAT, 
									  SMINSAMPLEVALUE, SMAXSAMPLEVALUE, TRANSFERRANGE, JPEGPROC, JPEGINTERCHANGEFORMAT, JPEGINTERCHANGEFORMATLENGTH,
									  JPEGRESTARTINTERVAL, JPEGLOSLESSPREDICTORS, JPEGPOINTTRANSFORMS, JPEGQTABLES, JPEGDCTABLES, JPEGACTABLES,
									  YCBCRCOEFFICIENTS, YCBCRSUBSAMPLING, YCBCRPOSITIONING, REFERENCEBLACKWHITE, COPYRIGHT
                                      };
		
        protected string[] TagNames = {"NEWSUBFILETYPE", "SUBFILETYPE", "IMAGEWIDTH", "IMAGELENGTH", "BITSPERSAMPLE", "COMPRESSION", "PHOTOMETRICINTERPRETATION",
									   "THRESHHOLDING", "CELLWIDTH", "CELLLENGTH", "FILLORDER", "DOCUMENTNAME", "IMAGEDESCRIPTION", "MAKE", "MODEL",
									   "STRIPOFFSETS", "ORIENTATION", "SAMPLESPERPIXEL", "ROWSPERSTRIP", "STRIPBYTECOUNTS", "MINIMUMVALUE", 
									   "MAXIMUMVALUE", "XRESOLUTION", "YRESOLUTION", "PLANARCONFIG", "PAGENAME", "XPOSITION", "YPOSITION", 
									   "FREEOFFSETS", "FREEBYTECOUNTS", "GRAYRESPONSEUNITS", "GRAYRESPONSECURVE", "GROUP3OPTIONS", "GROUP4OPTIONS",
									   "RESOLUTIONUNIT", "PAGENUMBER", "COLORRESPONSEUNIT", "COLORRESPONSECURVES", "SOFTWARE", "DATETIME", "ARTIST",
									   "HOSTCOMPUTER", "PREDICTOR", "WHITEPOINT", "PRIMARYDHROMATICITIES", "COLORMAP", "JPEGTABLES", "HALFTONEHINTS",
									   "TILEWIDTH", "TILELENGTH", "TILEOFFSETS", "TILEBYTECOUNTS", "INKSET", "INKNAMES", "NUMBEROFINKS", "DOTRANGE", 
									   "TARGETPRINTER", "EXTRASAMPLES", "SAMPLEFORMAT", "SMINSAMPLEVALUE", "SMAXSAMPLEVALUE", "TRANSFERRANGE", "JPEGPROC",
									   "JPEGINTERCHANGEFORMAT", "JPEGINTERCHANGEFORMATLENGTH", "JPEGRESTARTINTERVAL", "JPEGLOSLESSPREDICTORS", 
									   "JPEGPOINTTRANSFORMS", "JPEGQTABLES", "JPEGDCTABLES", "JPEGACTABLES", "YCBCRCOEFFICIENTS", "YCBCRSUBSAMPLING",
									   "YCBCRPOSITIONING", "REFERENCEBLACKWHITE", "COPYRIGHT"
                                       };

		private System.Windows.Forms.Label label2;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.TrackBar trackBar1;
		private System.Windows.Forms.ListView listView1;
		private System.Windows.Forms.Button AddButton;
		private System.Windows.Forms.Button FileOpenbutton;
		private System.Windows.Forms.Button ModifyButton;
		private System.Windows.Forms.Button CloseButton;
		private System.Windows.Forms.Button DeleteButton;
		private System.Windows.Forms.OpenFileDialog openFileDialog1;

		private System.ComponentModel.Container components;
		private System.Windows.Forms.Button FullInfoButton;
		/// <summary>
		/// Path of the open file; the empty string means none is chosen, and ShowTags then disables
		/// the tag buttons instead of calling the control.
		/// </summary>
		protected static string filename;

		private System.Windows.Forms.Label ByteOrderLabel;
		protected AxBITIFFLib.AxBITiff BITiff1;
		/// <summary>The TIFF field types the Add dialog offers, with their codes in the file.</summary>
		public enum TiffFieldType { TIFF_BYTE = 1, TIFF_ASCII = 2, TIFF_SHORT = 3, TIFF_LONG = 4, TIFF_RATIONAL = 5 }
		/// <summary>
		/// Fields of one tag, reused for each row while ShowTags fills the list and reloaded from
		/// the selected row before a dialog opens; being static, they are shared by every TiffForm
		/// instance and reachable through the public properties below.
		/// </summary>
		protected static int tagid;
		protected static int tagdatacount;
		protected static int tagtype;
		protected static string tagvalue;
		protected static string tagname;
		protected static string tagtypeS;
		private System.Windows.Forms.Label ImageCounterLabel;
		/// <summary>
		/// 1-based page being shown; the control receives imageNumber-1 as its page index.
		/// </summary>
		protected static short imagenumber;

		/// <summary>
		/// Plain accessors for the static state; nothing is checked, so a file or page set here
		/// goes to the control as it stands on the next ShowTags.
		/// </summary>
		public static string fileName
		{
			get{return filename;}
			set{filename = value;}
		}
		
		public static int tagID
		{
			get{return tagid;}
			set{tagid = value;}
		}
		
		public static int tagDataCount
		{
			get{return tagdatacount;}
			set{tagdatacount = value;}
		}
		
		public static int tagType
		{
			get{return tagtype;}
			set{tagtype = value;}
		}
 
		public static string tagValue
		{
			get{return tagvalue;}
			set{tagvalue = value;}
		}

		public static string tagName
		{
			get{return tagname;}
			set{tagname = value;}
		}

		public static string tagTypeS
		{
			get{return tagtypeS;}
			set{tagtypeS = value;}
		}

		public static short imageNumber
		{
			get{return imagenumber;}
			set{imagenumber = value;}
		}

		/// <summary>
		/// fileName is emptied before ShowTags so the first call takes the no-file branch: row
		/// buttons disabled, slider and counter hidden.
		/// </summary>
		public TiffForm()
		{
			InitializeComponent();
			fileName = "";
			// The column order fixes the SubItems indexes the row handlers read back: 2 is the
			// type text, 3 the count, 4 the value.
			listView1.Columns.Add("TagID", 70, HorizontalAlignment.Left);
			listView1.Columns.Add("Tag name", 210, HorizontalAlignment.Left);
			listView1.Columns.Add("Tag type", 120,HorizontalAlignment.Left);
			listView1.Columns.Add("Tag Data Count", 100, HorizontalAlignment.Center);
			listView1.Columns.Add("Tag Value", 240, HorizontalAlignment.Left);
			// Details view is needed for these columns to appear; the designer leaves the list in
			// List view.
			listView1.View = View.Details;
			imageNumber = 1;
			ImageCounterLabel.Text = "Image: 0/0";
			ShowTags();
		}
		/// <summary>
		/// Disposes the designer's component container along with the form.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				if (components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TiffForm));
			this.ByteOrderLabel = new System.Windows.Forms.Label();
			this.label2 = new System.Windows.Forms.Label();
			this.label3 = new System.Windows.Forms.Label();
			this.trackBar1 = new System.Windows.Forms.TrackBar();
			this.listView1 = new System.Windows.Forms.ListView();
			this.FullInfoButton = new System.Windows.Forms.Button();
			this.AddButton = new System.Windows.Forms.Button();
			this.FileOpenbutton = new System.Windows.Forms.Button();
			this.ModifyButton = new System.Windows.Forms.Button();
			this.DeleteButton = new System.Windows.Forms.Button();
			this.CloseButton = new System.Windows.Forms.Button();
			this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
			this.BITiff1 = new AxBITIFFLib.AxBITiff();
			this.ImageCounterLabel = new System.Windows.Forms.Label();
			((System.ComponentModel.ISupportInitialize)(this.trackBar1)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.BITiff1)).BeginInit();
			this.SuspendLayout();
			// 
			// ByteOrderLabel
			// 
			this.ByteOrderLabel.Location = new System.Drawing.Point(24, 16);
			this.ByteOrderLabel.Name = "ByteOrderLabel";
			this.ByteOrderLabel.Size = new System.Drawing.Size(184, 16);
			this.ByteOrderLabel.TabIndex = 0;
			this.ByteOrderLabel.Text = "label1";
			// 
			// label2
			// 
			this.label2.Location = new System.Drawing.Point(264, 16);
			this.label2.Name = "label2";
			this.label2.Size = new System.Drawing.Size(128, 16);
			this.label2.TabIndex = 2;
			this.label2.Text = "The number of images:";
			// 
			// label3
			// 
			this.label3.Location = new System.Drawing.Point(376, 16);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(24, 16);
			this.label3.TabIndex = 3;
			this.label3.Text = "label3";
			// 
			// trackBar1
			// 
			this.trackBar1.LargeChange = 1;
			this.trackBar1.Location = new System.Drawing.Point(400, 8);
			this.trackBar1.Minimum = 1;
			this.trackBar1.Name = "trackBar1";
			this.trackBar1.Size = new System.Drawing.Size(88, 45);
			this.trackBar1.TabIndex = 4;
			this.trackBar1.Value = 1;
			this.trackBar1.Scroll += new System.EventHandler(this.trackBar1_Scroll);
			// 
			// listView1
			// 
			this.listView1.AllowColumnReorder = true;
			this.listView1.FullRowSelect = true;
			this.listView1.HideSelection = false;
			this.listView1.Location = new System.Drawing.Point(16, 48);
			this.listView1.MultiSelect = false;
			this.listView1.Name = "listView1";
			this.listView1.Size = new System.Drawing.Size(624, 272);
			this.listView1.Sorting = System.Windows.Forms.SortOrder.Ascending;
			this.listView1.TabIndex = 5;
			this.listView1.UseCompatibleStateImageBehavior = false;
			this.listView1.View = System.Windows.Forms.View.List;
			this.listView1.DoubleClick += new System.EventHandler(this.listView1_DoubleClick);
			// 
			// FullInfoButton
			// 
			this.FullInfoButton.Location = new System.Drawing.Point(16, 352);
			this.FullInfoButton.Name = "FullInfoButton";
			this.FullInfoButton.Size = new System.Drawing.Size(112, 24);
			this.FullInfoButton.TabIndex = 6;
			this.FullInfoButton.Text = "Full Info";
			this.FullInfoButton.Click += new System.EventHandler(this.FullInfoButton_Click);
			// 
			// AddButton
			// 
			this.AddButton.Location = new System.Drawing.Point(144, 352);
			this.AddButton.Name = "AddButton";
			this.AddButton.Size = new System.Drawing.Size(112, 24);
			this.AddButton.TabIndex = 7;
			this.AddButton.Text = "Add Tag";
			this.AddButton.Click += new System.EventHandler(this.AddButton_Click);
			// 
			// FileOpenbutton
			// 
			this.FileOpenbutton.Location = new System.Drawing.Point(272, 352);
			this.FileOpenbutton.Name = "FileOpenbutton";
			this.FileOpenbutton.Size = new System.Drawing.Size(112, 24);
			this.FileOpenbutton.TabIndex = 8;
			this.FileOpenbutton.Text = "File Open";
			this.FileOpenbutton.Click += new System.EventHandler(this.FileOpenbutton_Click);
			// 
			// ModifyButton
			// 
			this.ModifyButton.Location = new System.Drawing.Point(400, 352);
			this.ModifyButton.Name = "ModifyButton";
			this.ModifyButton.Size = new System.Drawing.Size(112, 24);
			this.ModifyButton.TabIndex = 9;
			this.ModifyButton.Text = "Modify Tag";
			this.ModifyButton.Click += new System.EventHandler(this.ModifyButton_Click);
			// 
			// DeleteButton
			// 
			this.DeleteButton.Location = new System.Drawing.Point(528, 352);
			this.DeleteButton.Name = "DeleteButton";
			this.DeleteButton.Size = new System.Drawing.Size(112, 24);
			this.DeleteButton.TabIndex = 10;
			this.DeleteButton.Text = "Delete Tag";
			this.DeleteButton.Click += new System.EventHandler(this.DeleteButton_Click);
			// 
			// CloseButton
			// 
			this.CloseButton.Location = new System.Drawing.Point(272, 392);
			this.CloseButton.Name = "CloseButton";
			this.CloseButton.Size = new System.Drawing.Size(112, 24);
			this.CloseButton.TabIndex = 11;
			this.CloseButton.Text = "Close";
			this.CloseButton.Click += new System.EventHandler(this.CloseButton_Click);
			// 
			// BITiff1
			// 
			this.BITiff1.Enabled = true;
			this.BITiff1.Location = new System.Drawing.Point(232, 16);
			this.BITiff1.Name = "BITiff1";
			this.BITiff1.OcxState = ((System.Windows.Forms.AxHost.State)(resources.GetObject("BITiff1.OcxState")));
			this.BITiff1.Size = new System.Drawing.Size(16, 15);
			this.BITiff1.TabIndex = 12;
			// 
			// ImageCounterLabel
			// 
			this.ImageCounterLabel.Location = new System.Drawing.Point(504, 16);
			this.ImageCounterLabel.Name = "ImageCounterLabel";
			this.ImageCounterLabel.Size = new System.Drawing.Size(112, 16);
			this.ImageCounterLabel.TabIndex = 13;

			// 
			// TiffForm
			// 
			this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
			this.ClientSize = new System.Drawing.Size(656, 421);
			this.Controls.Add(this.ImageCounterLabel);
			this.Controls.Add(this.BITiff1);
			this.Controls.Add(this.CloseButton);
			this.Controls.Add(this.DeleteButton);
			this.Controls.Add(this.ModifyButton);
			this.Controls.Add(this.FileOpenbutton);
			this.Controls.Add(this.AddButton);
			this.Controls.Add(this.FullInfoButton);
			this.Controls.Add(this.listView1);
			this.Controls.Add(this.label3);
			this.Controls.Add(this.label2);
			this.Controls.Add(this.ByteOrderLabel);
			this.Controls.Add(this.trackBar1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "TiffForm";
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "TIFF Tag C# Sample";
			((System.ComponentModel.ISupportInitialize)(this.trackBar1)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.BITiff1)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		/// <summary>
		/// Windows Forms and the hosted ActiveX control need a single-threaded apartment.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new TiffForm());
		}
		private void FileOpenbutton_Click(object sender, System.EventArgs e)
		{
			fileName = "";
			openFileDialog1.Filter = "TIFF files|*.tif;*.tiff";
			openFileDialog1.Title = "Open TIFF file";
			// The button that closed the dialog is not checked; fileName takes FileName as it
			// stands, and an empty name sends ShowTags to its no-file branch.
			openFileDialog1.ShowDialog();
			fileName = openFileDialog1.FileName;
			// A newly opened file always starts at page 1, and the slider is reset to match before
			// the list is rebuilt.
			imageNumber = 1;
			trackBar1.Value = 1;
			this.Text="TIFF Tags: " + fileName;
			ShowTags();
		}
		private void CloseButton_Click(object sender, System.EventArgs e)
		{
			this.Close();
		}

		/// <summary>
		/// Rebuilds the whole view from the file on each call: nothing is cached, so the byte
		/// order, page count and every tag of page imageNumber are read again through the control.
		/// </summary>
		private void ShowTags()
		{
			
			// With no file the control is never called; the row buttons are disabled and the list
			// is left as it is.
			if (fileName.Equals(""))
			{
				ByteOrderLabel.Text="Byte order: ????";
                FullInfoButton.Enabled = false;
                AddButton.Enabled = false;
                ModifyButton.Enabled = false;
                DeleteButton.Enabled = false;
				this.Text = "Please choose a TIFF file";
				trackBar1.Hide();
                label3.Text = "0";
				label3.Enabled = false;
				ImageCounterLabel.Hide();
			}
			
			else
			{
				FullInfoButton.Enabled = true;
				AddButton.Enabled = true;
				ModifyButton.Enabled = true;
				DeleteButton.Enabled = true;
				label3.Enabled = true;
				ImageCounterLabel.Show();
				

				// Rows from the previous page or file are removed before the new ones are added.
				listView1.Items.Clear();
				
				label3.Hide();

				short byteOrder = BITiff1.GetByteOrder(fileName);
				// 0x4949 and 0x4D4D are the TIFF header marks II and MM; any other value is shown
				// as unknown.
				if (byteOrder == 0x4949)
				{
					ByteOrderLabel.Text="Byte order: INTEL (low-high)";
				}
				else if (byteOrder == 0x4D4D)
				{
					ByteOrderLabel.Text= "Byte order: MOTOROLA (high-low)";
				}
				else
				{
					ByteOrderLabel.Text= "Byte order: ????";
				}
				
				
				short numberofimages = BITiff1.GetNumberOfImagesInTiffFile(fileName);
				ImageCounterLabel.Text="Image: "+imageNumber.ToString()+"/"+numberofimages.ToString();
				
				// The slider appears only for two or more pages, its range 1..N matching
				// imageNumber; 3 pages give 1..3, and page 2 is read as index 1. A single page
				// hides it and shows 1 in label3.
				if (numberofimages > 1)
				{
                    trackBar1.Show();
                    trackBar1.Maximum = numberofimages;
				}
				else
				{
					trackBar1.Hide();
					label3.Show();
					label3.Text="1";
				}

				// Tags are walked by position t within the page; type and count are then looked up
				// by the tag's ID, not by position.
				short Tagscount = BITiff1.GetNumberOfTags(fileName, ((short)(imageNumber-1)));

				for (int t=0; t<Tagscount;t++)
				{
					tagID = BITiff1.GetTagID(fileName, (short)(imageNumber-1), t);
					tagType = BITiff1.GetTagType(filename, (short)(imageNumber-1), tagID);
					tagDataCount = BITiff1.GetTagCount(filename, (short)(imageNumber-1), tagID);
					tagValue = "";
					// tagName falls back to ???TAG??? when no entry in TagNumbers matches this ID.
					tagName = "???TAG???";
					for (int j=0;j<TagNumbers.Length;j++)
					{
						if (tagID == TagNumbers[j])
						{
							tagName = TagNames[j];
						}
					}
					// ReturnType also writes tagValue, and for ASCII overwrites tagDataCount with
					// the string length, so the count and value columns below must be read after
					// this call.
					tagTypeS = ReturnType(tagType, tagID);
					
					
                    ListViewItem listitem;

					// The list sorts rows by this ID text as strings, so rows need not follow the
					// directory order: an ID of 1000 would sort before 256, and Items[0] is the
					// first row in that text order.
					listitem = new ListViewItem(tagID.ToString(),1);
					
					listitem.SubItems.Add(tagName);
					listitem.SubItems.Add(tagTypeS);
					listitem.SubItems.Add(tagDataCount.ToString());
					listitem.SubItems.Add(tagValue);
					listView1.Items.Add(listitem);
				}
				// A directory may hold no tags, and then there is no row to select.
				if (listView1.Items.Count > 0)
					listView1.Items[0].Selected=true;

			}


		}

		/// <summary>
		/// Maps a type code to its display name and, as a side effect, sets tagValue from page
		/// imageNumber of the file; it reads the count from the static tagDataCount, not from a
		/// parameter, so callers set that first.
		/// </summary>
		protected String ReturnType(int tagType, int tagID)
		{
			switch(tagType)
			{
				case (int)TiffFieldType.TIFF_BYTE:
					tagTypeS = "BYTE";
					// A count above 1 lists values one by one; the loop stops after index 11, so
					// at most 12 values show, then "...". A count of 20 gives values 0 to 11 and
					// "...", a count of 5 gives five values with a trailing space.
					if (tagDataCount>1)
					{
						tagValue = "";
						for(int i=0;i<tagDataCount;i++)
						{
							tagValue = tagValue + (BITiff1.getNumericTagValue(fileName, (short)(imageNumber-1), tagID, i)).ToString() + " ";
							if (i>10)
							{
								tagValue += "...";
							
								// Returning here skips the break but gives the same result, since
								// tagTypeS is already set.
								return tagTypeS;
							}

						}
	
					}	
						else
						{
							// A count of 1 or 0 is read as one number.
							tagValue = BITiff1.GetNumericTag(fileName, (short)(imageNumber-1), tagID).ToString();

						}
					break;
				case (int)TiffFieldType.TIFF_ASCII:
					tagTypeS = "ASCII";
					tagValue = BITiff1.GetStringTag(fileName, (short)(imageNumber-1), tagID);
					// The count shown for ASCII tags is the length of the returned string,
					// replacing the count the control reported.
					tagDataCount = tagValue.Length;
					break;
				case (int)TiffFieldType.TIFF_SHORT:
					tagTypeS = "SHORT";
					// Same listing and 12-value limit as BYTE.
					if (tagDataCount>1)
					{
						tagValue = "";
						for(int i=0;i<tagDataCount;i++)
						{
							tagValue = tagValue + (BITiff1.getNumericTagValue(fileName, (short)(imageNumber-1), tagID, i)).ToString() + " ";
							if (i>10)
							{
								tagValue += "...";
							
								return tagTypeS;
							}

						}
					}
					else
					{
						tagValue = BITiff1.GetNumericTag(fileName, (short)(imageNumber-1), tagID).ToString();
					}
					break;
				case (int)TiffFieldType.TIFF_LONG:
					tagTypeS = "LONG";
					if (tagDataCount>1)
					{
						tagValue = "";
						for(int i=0;i<tagDataCount;i++)
						{
							tagValue = tagValue + (BITiff1.getNumericTagValue(fileName, (short)(imageNumber-1), tagID, i)).ToString() + " ";
							if (i>10)
							{
								tagValue += "...";
							
								return tagTypeS;
							}

						}
					}
						else
						{
							tagValue = BITiff1.GetNumericTag(fileName, (short)(imageNumber-1), tagID).ToString();
						}
					break;
				case (int)TiffFieldType.TIFF_RATIONAL:
					tagTypeS = "RATIONAL";
					// Each rational takes two indexes, written as "a : b" for indexes 2k and 2k+1;
					// a count of 1 gives "a : b ", and the stop at index 11 shows at most six
					// pairs before "...".
					if (tagDataCount>0)
					{
						tagValue = "";
						for(int i=0;i<2*tagDataCount;i++)
						{
							if (i%2==0)
								tagValue = tagValue + (BITiff1.getNumericTagValue(fileName, (short)(imageNumber-1), tagID, i)).ToString() + " : ";
							else
								tagValue = tagValue + (BITiff1.getNumericTagValue(fileName, (short)(imageNumber-1), tagID, i)).ToString() + " ";
							if (i>10)
							{
								tagValue += "...";
							
								return tagTypeS;
							}
						}
					}
						else
						{
							// A count of 0 falls back to reading one number.
							tagValue = (BITiff1.GetNumericTag(fileName, (short)(imageNumber-1), tagID)).ToString();
						}
					break;
				// Other type codes show an empty value. The handlers' text switch gives
				// "UNKNOWN TYPE" the code 0.
				default:
					tagTypeS="UNKNOWN TYPE";
					tagValue = "";
					break;
			
				
			}


			return tagTypeS;
		}

		/// <summary>
		/// Loads the selected row into the static tag fields and opens the full-info dialog. The
		/// value passed is the list's text, so a long value arrives already cut to its first values
		/// and "...".
		/// </summary>
		private void FullInfoButton_Click(object sender, System.EventArgs e)
		{
			// With nothing selected, the first row is selected so that SelectedItems[0] exists; a
			// page without tags has no row.
			if (listView1.Items.Count==0)
				return;
			if (listView1.SelectedItems.Count==0)
			{
				listView1.Items[0].Selected=true;
			}
			ListViewItem Item = listView1.SelectedItems[0];
		
			tagID = Convert.ToInt32(Item.Text);
			tagName = "???TAG???";
			for (int i=0;i<TagNumbers.Length;i++)
			{
				if (tagID == TagNumbers[i])
				{
					tagName = TagNames[i];
					break;
				}
			}

			// The type text is turned back into a code by reversing the names ReturnType gives.
			tagTypeS = Item.SubItems[2].Text;
			switch(tagTypeS)
			{
				case "BYTE":
					tagType = (int)TiffFieldType.TIFF_BYTE;
					break;
				case "ASCII":
					tagType = (int)TiffFieldType.TIFF_ASCII;
					break;
				case "SHORT":
					tagType = (int)TiffFieldType.TIFF_SHORT;
					break;
				case "LONG":
					tagType = (int)TiffFieldType.TIFF_LONG;
					break;
				case "RATIONAL":
					tagType = (int)TiffFieldType.TIFF_RATIONAL;
					break;
				default:
					tagType = 0;
					break;
			}
			// For ASCII rows this is the string length ShowTags stored, not the control's count.
			tagDataCount =  Convert.ToInt32(Item.SubItems[3].Text);
			tagValue = Item.SubItems[4].Text;		
			// The dialog is modal, so the statics stay as set until it closes; it is disposed here
			// because a form shown with ShowDialog is not disposed when it closes.
			FullInfoForm fullInfoForm = new FullInfoForm();
			fullInfoForm.ShowDialog();
			fullInfoForm.Dispose();
		}

		private void trackBar1_Scroll(object sender, System.EventArgs e)
		{
			// The slider's value is already in 1..N, the same 1-based page number imageNumber
			// holds.
			imageNumber = ((short)trackBar1.Value);
			ImageCounterLabel.Text="Image: "+imageNumber.ToString()+"/"+BITiff1.GetNumberOfImagesInTiffFile(fileName).ToString();
			ShowTags();

		}

		/// <summary>
		/// A double-click on a row acts like Full Info for that row.
		/// </summary>
		private void listView1_DoubleClick(object sender, System.EventArgs e)
		{
			this.FullInfoButton_Click(sender,e);
		}

		private void AddButton_Click(object sender, System.EventArgs e)
		{
			// The tag fields are not loaded from a row first; they still hold whatever was last
			// written to them. The list is rebuilt afterwards so a new tag shows.
			AddForm addform = new AddForm();
			addform.ShowDialog();
			addform.Dispose();
			ShowTags();
		}

		private void DeleteButton_Click(object sender, System.EventArgs e)
		{
			// Unlike Full Info and Modify, Delete does not fall back to the first row when none is
			// selected; it asks the user to select one.
			if (listView1.SelectedItems.Count==0)
			{
				MessageBox.Show("You must select an item", "TIFF Tag C# Sample");
				return;
			}
			ListViewItem Item = listView1.SelectedItems[0];
			tagID = Convert.ToInt32(Item.Text);
			DialogResult IsReallyDelete = MessageBox.Show(this, "Are you sure you want to delete this tag?", "TIFF Tag C# Sample", MessageBoxButtons.OKCancel);
			if (IsReallyDelete == DialogResult.OK)
			{
				// A false result leaves the tag in the file; the list is reloaded either way, but
				// only after OK.
				bool deleted = BITiff1.DeleteTag(fileName, (short)(imageNumber-1), tagID);
				if (deleted == true)
				{
					MessageBox.Show("The tag is deleted successful", "TIFF Tag C# Sample");
				}
				else
				{
					MessageBox.Show("Cannot delete this tag, becaused it is a locked tag", "TIFF Tag C# Sample");
				}
				ShowTags();
			}
			else
			{
				// Cancel leaves both the file and the list untouched.
				MessageBox.Show("This tag isn't deleted, becaused it is a locked tag", "TIFF Tag C# Sample");

			}
		}

		/// <summary>
		/// Loads the row the same way as Full Info; the list is rebuilt after the dialog closes so
		/// a changed value shows.
		/// </summary>
		private void ModifyButton_Click(object sender, System.EventArgs e)
		{
			if (listView1.Items.Count==0)
				return;
			if (listView1.SelectedItems.Count==0)
			{
				listView1.Items[0].Selected=true;
			}
			ListViewItem Item = listView1.SelectedItems[0];
		
			tagID = Convert.ToInt32(Item.Text);
			tagName = "???TAG???";
			for (int i=0;i<TagNumbers.Length;i++)
			{
				if (tagID == TagNumbers[i])
				{
					tagName = TagNames[i];
					break;
				}
			}
			tagTypeS = Item.SubItems[2].Text;
			switch(tagTypeS)
			{
				case "BYTE":
					tagType = (int)TiffFieldType.TIFF_BYTE;
					break;
				case "ASCII":
					tagType = (int)TiffFieldType.TIFF_ASCII;
					break;
				case "SHORT":
					tagType = (int)TiffFieldType.TIFF_SHORT;
					break;
				case "LONG":
					tagType = (int)TiffFieldType.TIFF_LONG;
					break;
				case "RATIONAL":
					tagType = (int)TiffFieldType.TIFF_RATIONAL;
					break;
				default:
					tagType = 0;
					break;
			}
			tagDataCount =  Convert.ToInt32(Item.SubItems[3].Text);
			tagValue = Item.SubItems[4].Text;		

			ModifyForm modform = new ModifyForm();
			modform.ShowDialog();
			modform.Dispose();
			ShowTags();
		}

	}
}
