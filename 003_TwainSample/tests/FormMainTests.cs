/*
 * Drives FormMain through its named controls in xUnit facts, each run inside Ui.Run. Choose picks
 * a capability in LBCAPS and Set sends a value through EDTSET and BTNSET; Items reads LBVALUES and
 * the LBLIST log. A scan checks a mode radio button and passes a dialog callback from Area, or
 * from Batch, which wraps Area, before BTNSCAN is clicked. Files go into fresh folders from Temp
 * and are checked with System.Drawing or LibTiff. The facts expect values set earlier in a fact to
 * shape the scans that follow.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BitMiracle.LibTiff.Classic;
using TwainSample;
using Xunit;

public class FormMainTests
{
	static FormMain Start()
	{
		var form = new FormMain();
		form.Show();
		return form;
	}

	static string[] Items(FormMain form, string list)
	{
		return Ui.Get<ListBox>(form, list).Items.Cast<object>().Select(o => o.ToString()).ToArray();
	}

	static void Choose(FormMain form, string capability)
	{
		Ui.Get<ListBox>(form, "LBCAPS").SelectedItem = capability;
	}

	static void Set(FormMain form, string value)
	{
		Ui.Get<TextBox>(form, "EDTSET").Text = value;
		Ui.Click(form, "BTNSET");
	}

	static string Temp(string extension)
	{
		// A new GUID folder per call keeps every file apart; the file name is "image" plus the
		// given extension.
		return Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName, "image" + extension);
	}

	[Fact]
	public void StartListsTheCapabilitiesAndNamesTheSource()
	{
		Ui.Run(() =>
		{
			var form = Start();
			var caps = Items(form, "LBCAPS");
			Assert.Contains("ICAP_UNITS", caps);
			Assert.Contains("CAP_SUPPORTEDCAPS", caps);
			Assert.Equal("Virtual Scanner", Ui.Get<Label>(form, "EDTSTSOURCE").Text);
			Assert.Equal("Virtual Scanner", Items(form, "LBLIST")[0]);
		});
	}

	[Fact]
	public void SelectSourceSwitchesToTheSourceChosen()
	{
		Ui.Run(() =>
		{
			var form = Start();
			Ui.Answer(dialog =>
			{
				Ui.All(dialog).OfType<ListBox>().First().SelectedItem = "Virtual Flatbed";
				Ui.Button(dialog, "Select").PerformClick();
			});
			Ui.Click(form, "BTNSELECTSOURCE");
			Assert.Equal("Virtual Flatbed", Ui.Get<Label>(form, "EDTSTSOURCE").Text);
		});
	}

	[Fact]
	public void CapabilityPanelGetsSetsAndResetsEachContainer()
	{
		Ui.Run(() =>
		{
			var form = Start();
			Choose(form, "ICAP_UNITS");
			Assert.Equal("ENUMERATION", Ui.Get<Label>(form, "STCONTAINER").Text);
			Ui.Click(form, "BTNGET");
			// ICAP_UNITS is expected to list each unit with its number, such as 5 for TWUN_PIXELS.
			Assert.Contains("5   -   TWUN_PIXELS", string.Join(" ", Items(form, "LBVALUES")));
			Set(form, "1");
			Ui.Click(form, "BTNGETCURRENT");
			Assert.Equal("Current Value: TWUN_CENTIMETERS", Items(form, "LBVALUES")[0]);
			// 9 is none of the units in TwainConstants (0 to 5), so this set is expected to fail
			// and add a line to LBLIST.
			Set(form, "9");
			Assert.StartsWith("Setting operation of ICAP_UNITS failed.", Items(form, "LBLIST").Last());
			// After BTNRESET, both the default and the current value are expected to be
			// TWUN_INCHES, value 0.
			Ui.Click(form, "BTNRESET");
			Ui.Click(form, "BTNGETDEFAULT");
			Assert.Equal("Default Value: TWUN_INCHES", Items(form, "LBVALUES")[0]);
			Ui.Click(form, "BTNGETCURRENT");
			Assert.Equal("Current Value: TWUN_INCHES", Items(form, "LBVALUES")[0]);

			Choose(form, "ICAP_XRESOLUTION");
			Assert.Equal("RANGE", Ui.Get<Label>(form, "STCONTAINER").Text);
			Ui.Click(form, "BTNGET");
			Assert.Contains("Maximum Value: 600", Items(form, "LBVALUES"));

			Choose(form, "CAP_SUPPORTEDCAPS");
			Assert.Equal("ARRAY", Ui.Get<Label>(form, "STCONTAINER").Text);
			// An ARRAY container is expected to leave BTNSET disabled, while BTNGET still lists
			// its items.
			Assert.False(Ui.Get<Button>(form, "BTNSET").Enabled);
			Ui.Click(form, "BTNGET");
			Assert.Contains("ICAP_PIXELTYPE", string.Join(" ", Items(form, "LBVALUES")));
		});
	}

	[Fact]
	public void SetChecksTheValueAgainstTheType()
	{
		Ui.Run(() =>
		{
			var form = Start();
			Choose(form, "CAP_FEEDERENABLED");
			Assert.Equal("boolean", Ui.Get<Label>(form, "STTYPE").Text);
			// Three bad values are expected to give the three texts in order. "maybe" is no
			// boolean while "TRUE" sets 1, 130 characters exceed the 128 allowed, and 1.5 is no
			// integer.
			Ui.Press("OK");
			Set(form, "maybe");
			Set(form, "TRUE");
			Ui.Click(form, "BTNGETCURRENT");
			Assert.Equal("Current Value: 1", Items(form, "LBVALUES")[0]);
			Choose(form, "CAP_AUTHOR");
			Ui.Press("OK");
			Set(form, new string('a', 130));
			Choose(form, "ICAP_PIXELTYPE");
			Ui.Press("OK");
			Set(form, "1.5");
			Assert.Equal(new[] { "You must enter 'TRUE' or 'FALSE'.", "Number of characters must be less than 129.", "You must enter an integer value." }, Ui.Messages);
		});
	}

	static void ScanWith(FormMain form, string mode, Action<Form> answer)
	{
		Ui.Get<RadioButton>(form, mode).Checked = true;
		Ui.Answer(answer);
		Ui.Click(form, "BTNSCAN");
	}

	/// <summary>
	/// The area's right and bottom go in as text. A file is chosen through BTNBROWSE only when one
	/// is given, and BTNOK then confirms.
	/// </summary>
	static Action<Form> Area(string right, string bottom, string file = null)
	{
		return dialog =>
		{
			Ui.Get<CheckBox>(dialog, "CHKUI").Checked = false;
			Ui.Get<TextBox>(dialog, "EDTRIGHT").Text = right;
			Ui.Get<TextBox>(dialog, "EDTBOTTOM").Text = bottom;
			if (file != null)
			{
				Ui.ChooseFile(file);
				Ui.Click(dialog, "BTNBROWSE");
			}
			Ui.Click(dialog, "BTNOK");
		};
	}

	[Fact]
	public void ScanToDisplayShowsAPageOfTheAreaAtTheResolution()
	{
		Ui.Run(() =>
		{
			var form = Start();
			Choose(form, "ICAP_XRESOLUTION");
			Set(form, "200");
			// Right 2 at an X resolution of 200 gives 400 pixels across. The expected 150 rows for
			// 1.5 imply 100 for Y, which this fact never sets.
			ScanWith(form, "RBDISPLAY", Area("2", "1.5"));
			var shown = Application.OpenForms.OfType<FormShowImage>().Single();
			Assert.Equal(400, shown.BiDisp.ImageWidth);
			Assert.Equal(150, shown.BiDisp.ImageHeight);
			Assert.Equal(24, shown.BiDisp.ColorDepth);
			Assert.Equal("Scanning to display finished successfully", Items(form, "LBLIST").Last());
		});
	}

	[Fact]
	public void ScanAtUnequalResolutionsCoversTheAreaOfThePicture()
	{
		// The scanner's picture: a page of 8.5 x 11 inches at 100 pixels an inch, black left of 2 inches.
		string picture = Temp(".bmp");
		using (var image = new System.Drawing.Bitmap(850, 1100))
		{
			using (var g = System.Drawing.Graphics.FromImage(image))
			{
				g.Clear(System.Drawing.Color.White);
				g.FillRectangle(System.Drawing.Brushes.Black, 0, 0, 200, 1100);
			}
			image.Save(picture, System.Drawing.Imaging.ImageFormat.Bmp);
		}
		Environment.SetEnvironmentVariable("VIRTUAL_SCANNER_IMAGE", picture);
		try
		{
			Ui.Run(() =>
			{
				var form = Start();
				Choose(form, "ICAP_XRESOLUTION");
				Set(form, "200");
				// At 200 across, the 2 black inches span 400 of the 800 columns, so column 395 is
				// expected dark and column 405 light. 1 inch down at 100 gives 100 rows.
				ScanWith(form, "RBDISPLAY", Area("4", "1"));
				using (var page = (System.Drawing.Bitmap)Application.OpenForms.OfType<FormShowImage>().Single().BiDisp.Picture)
				{
					Assert.Equal(800, page.Width);
					Assert.Equal(100, page.Height);
					Assert.True(page.GetPixel(395, 50).R < 128);
					Assert.True(page.GetPixel(405, 50).R >= 128);
				}
			});
		}
		finally
		{
			// Clearing the variable in finally keeps this picture from the facts that run after.
			Environment.SetEnvironmentVariable("VIRTUAL_SCANNER_IMAGE", null);
		}
	}

	[Fact]
	public void ScanToFileWritesTheCurrentFormat()
	{
		Ui.Run(() =>
		{
			var form = Start();
			Choose(form, "ICAP_PIXELTYPE");
			// Pixel type 0 is expected to give a 1-bit indexed bitmap, 100 pixels wide for the
			// 1-inch area.
			Set(form, "0");
			string file = Temp(".bmp");
			ScanWith(form, "RBFILE", Area("1", "1", file));
			using (var image = new System.Drawing.Bitmap(file))
			{
				Assert.Equal(100, image.Width);
				Assert.Equal(System.Drawing.Imaging.PixelFormat.Format1bppIndexed, image.PixelFormat);
			}
			Assert.Equal("Scanning to file finished successfully", Items(form, "LBLIST").Last());

			// The name offered, beside the program.
			Choose(form, "ICAP_IMAGEFILEFORMAT");
			// 7 is TWFF_PNG. With no file chosen, TEST.png is expected beside the program, so it
			// is deleted both before and after.
			Set(form, "7");
			file = Path.Combine(Application.StartupPath, "TEST.png");
			File.Delete(file);
			try
			{
				ScanWith(form, "RBFILE", Area("1", "1"));
				using (var image = new System.Drawing.Bitmap(file))
					Assert.Equal(System.Drawing.Imaging.ImageFormat.Png, image.RawFormat);
			}
			finally
			{
				File.Delete(file);
			}
		});
	}

	[Fact]
	public void ScanToClipboardPutsThePageThere()
	{
		Ui.Run(() =>
		{
			var form = Start();
			Clipboard.Clear();
			ScanWith(form, "RBCLIPBOARD", Area("1", "2"));
			Assert.True(Clipboard.ContainsImage());
			Assert.Equal("Scanning to clipboard finished successfully", Items(form, "LBLIST").Last());
		});
	}

	static Action<Form> Batch(string file, string pages, bool multiPage)
	{
		return dialog =>
		{
			Ui.Get<NumericUpDown>(dialog, "EDTNUMOFPAGES").Value = int.Parse(pages);
			((FormBatchScan)dialog).CHKSCANMULTIPAGE.Checked = multiPage;
			Ui.ChooseFile(file);
			Ui.Click(dialog, "BTNBROWSE");
			Area("1", "1")(dialog);
		};
	}

	/// <summary>
	/// Each page is one TIFF directory, so the directory count is the page count.
	/// </summary>
	static int Pages(string file)
	{
		using (var tiff = Tiff.Open(file, "r"))
			return tiff.NumberOfDirectories();
	}

	[Fact]
	public void SoftwareBatchScansTheCountIntoOneFileOrOneAPage()
	{
		Ui.Run(() =>
		{
			var form = Start();
			string file = Temp(".tif");
			Ui.Press("Yes");
			// With multiPage true, the three pages are expected in one file, and the log is
			// expected to end at "Feeder is empty".
			ScanWith(form, "RBSWBATCH", Batch(file, "3", true));
			Assert.Equal(3, Pages(file));
			Assert.Contains("3. page scanned and saved from the feeder", Items(form, "LBLIST"));
			Assert.Equal("Feeder is empty", Items(form, "LBLIST").Last());

			file = Temp(".tif");
			Ui.Press("Yes");
			ScanWith(form, "RBSWBATCH", Batch(file, "2", false));
			// Without multiPage, each page gets its own file. ChangeExtension with null drops
			// ".tif", so image.tif gives image2.tif for page 2, holding one page.
			Assert.Equal(1, Pages(Path.ChangeExtension(file, null) + "2.tif"));
		});
	}

	[Fact]
	public void HardwareBatchScansFromTheFeederIntoAMultiPageFile()
	{
		Ui.Run(() =>
		{
			var form = Start();
			Choose(form, "ICAP_IMAGEFILEFORMAT");
			// 6 is TWFF_TIFFMULTI, the format the hardware batch is expected to write its two
			// pages into.
			Set(form, "6");
			string file = Temp(".tif");
			Ui.Press("Yes");
			ScanWith(form, "RBHWBATCH", Batch(file, "2", true));
			Assert.Equal(2, Pages(file));
			Assert.Contains("Hardware Batch scanning started", Items(form, "LBLIST"));
		});
	}

	[Fact]
	public void ClearAboutAndExit()
	{
		Ui.Run(() =>
		{
			var form = Start();
			Ui.Click(form, "BTNCLEAR");
			Assert.Empty(Items(form, "LBLIST"));
			// The callback checks that the dialog is a FormAbout, then closes it.
			Ui.Answer(dialog => { Assert.IsType<FormAbout>(dialog); dialog.Close(); });
			Ui.Click(form, "BTNABOUT");
			Ui.Click(form, "BTNEXIT");
			Assert.False(form.Visible);
		});
	}
}
