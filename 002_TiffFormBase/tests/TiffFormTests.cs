/*
 * Drives TiffForm through its named controls in xUnit facts, each run inside Ui.Run, against TIFF
 * files that MakeTiff writes fresh in a temporary folder. A fact opens a file with Open, finds
 * rows through Row and Cells, and picks one with Select before clicking buttons or raising
 * handlers by name. Where a dialog opens, the fact hands Ui.Answer a callback that fills the
 * dialog's controls and closes it, and it does so before the click that opens the dialog. Results
 * are checked in the list's cells, against Ui.Messages, and by reading the file again with LibTiff
 * through Pixels or Tiff.Open.
 */
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using BitMiracle.LibTiff.Classic;
using TiffFormBase;
using Xunit;

public class TiffFormTests
{
	/// <summary>A TIFF of 8-bit grey pages (page i is 10+i pixels wide), with a few tags of each type.</summary>
	static string MakeTiff(bool bigEndian, int pages)
	{
		// Each call gets its own folder named by a new GUID, so files from different facts or
		// calls never share a path.
		string path = Path.Combine(Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())).FullName, "image.tif");
		// In the LibTiff mode string, "b" writes big-endian (MOTOROLA) and "l" writes
		// little-endian (INTEL) byte order. The facts check the form's byte-order label against
		// both.
		using (var tiff = Tiff.Open(path, bigEndian ? "wb" : "wl"))
			for (int p = 0; p < pages; p++)
			{
				// Page p is 10 + p pixels wide: page 0 is 10 wide and page 2 is 12, the width the
				// slider fact expects for the third page.
				int width = 10 + p;
				tiff.SetField(TiffTag.IMAGEWIDTH, width);
				tiff.SetField(TiffTag.IMAGELENGTH, 4);
				tiff.SetField(TiffTag.BITSPERSAMPLE, 8);
				tiff.SetField(TiffTag.SAMPLESPERPIXEL, 1);
				tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.MINISBLACK);
				tiff.SetField(TiffTag.ROWSPERSTRIP, 4);
				// 150 is expected back in Full Info as the rational 314572800 : 2097152, which is
				// 150 × 2^21 over 2^21.
				tiff.SetField(TiffTag.XRESOLUTION, 150.0);
				tiff.SetField(TiffTag.YRESOLUTION, 150.0);
				tiff.SetField(TiffTag.SOFTWARE, "maker");
				// PAGENUMBER holds the page index and the page count, so the first of two pages
				// lists "0 2 " and the third of three lists "2 3 ".
				tiff.SetField(TiffTag.PAGENUMBER, p, pages);
				tiff.SetField(TiffTag.SUBFILETYPE, FileType.PAGE);
				for (int y = 0; y < 4; y++)
					tiff.WriteScanline(Enumerable.Range(0, width).Select(x => (byte)(x * 10 + y)).ToArray(), y);
				// WriteDirectory closes the current page, so the SetField calls of the next pass
				// go into a new directory.
				tiff.WriteDirectory();
			}
		return path;
	}

	/// <summary>The pixels of a page as another reader sees them.</summary>
	static byte[] Pixels(string path, short page)
	{
		using (var tiff = Tiff.Open(path, "r"))
		{
			// SetDirectory counts from 0, so page 1 is the second page.
			tiff.SetDirectory(page);
			int width = tiff.GetField(TiffTag.IMAGEWIDTH)[0].ToInt();
			// All four rows go into one buffer, with row y starting at offset y * width, so two
			// reads of a page compare whole with Assert.Equal.
			var all = new byte[width * 4];
			for (int y = 0; y < 4; y++)
				tiff.ReadScanline(all, y * width, y, 0);
			return all;
		}
	}

	static TiffForm Open(string path)
	{
		var form = new TiffForm();
		form.Show();
		Ui.ChooseFile(path);
		Ui.Click(form, "FileOpenbutton");
		return form;
	}

	static ListViewItem Row(TiffForm form, int tag)
	{
		// A row matches when its first column is the tag number as text. FirstOrDefault gives null
		// for an unlisted tag, which the add and delete facts assert.
		return Ui.Get<ListView>(form, "listView1").Items.Cast<ListViewItem>().FirstOrDefault(i => i.Text == tag.ToString());
	}

	static string[] Cells(TiffForm form, int tag)
	{
		// The cells run tag, name, type, count, values, as the IMAGEWIDTH check shows. The ?.
		// gives null instead of throwing when the row is missing.
		return Row(form, tag)?.SubItems.Cast<ListViewItem.ListViewSubItem>().Select(s => s.Text).ToArray();
	}

	static void Select(TiffForm form, int tag)
	{
		var list = Ui.Get<ListView>(form, "listView1");
		// Clearing first leaves the chosen row as the only selection. A tag with no row throws
		// NullReferenceException on the next line.
		list.SelectedItems.Clear();
		Row(form, tag).Selected = true;
	}

	[Fact]
	public void StartsWithNoFile()
	{
		Ui.Run(() =>
		{
			var form = new TiffForm();
			form.Show();
			Assert.Equal("Please choose a TIFF file", form.Text);
			Assert.Equal("Byte order: ????", Ui.Get<Label>(form, "ByteOrderLabel").Text);
			Assert.False(Ui.Get<Button>(form, "AddButton").Enabled);
			Assert.False(Ui.Get<Button>(form, "DeleteButton").Enabled);
		});
	}

	[Fact]
	public void FileOpenShowsByteOrderPagesAndTagsOfBothOrders()
	{
		Ui.Run(() =>
		{
			var form = Open(MakeTiff(true, 2));
			Assert.Equal("Byte order: MOTOROLA (high-low)", Ui.Get<Label>(form, "ByteOrderLabel").Text);
			Assert.Equal("Image: 1/2", Ui.Get<Label>(form, "ImageCounterLabel").Text);
			// IMAGEWIDTH was set with an int, yet it is expected to be listed as SHORT with one
			// value, 10, the width of page 0.
			Assert.Equal(new[] { "256", "IMAGEWIDTH", "SHORT", "1", "10" }, Cells(form, 256).Take(5));
			Assert.Equal("maker", Cells(form, 305)[4]);
			Assert.Equal("RATIONAL", Cells(form, 282)[2]);
			// Each value is followed by a space, hence the trailing space in "0 2 ".
			Assert.Equal("0 2 ", Cells(form, 297)[4]);

			form = Open(MakeTiff(false, 1));
			Assert.Equal("Byte order: INTEL (low-high)", Ui.Get<Label>(form, "ByteOrderLabel").Text);
			Assert.Equal("10", Cells(form, 256)[4]);

			// A directory of no tags lists no row, and Full Info and Modify have none to show.
			string empty = Path.Combine(Path.GetDirectoryName(MakeTiff(false, 1)), "empty.tif");
			File.WriteAllBytes(empty, new byte[] { 0x49, 0x49, 42, 0, 8, 0, 0, 0, 0, 0, 0, 0, 0, 0 });
			form = Open(empty);
			Assert.Empty(Ui.Get<ListView>(form, "listView1").Items);
			// No assertion follows these two clicks: the list is empty, so nothing is selected
			// when they run.
			Ui.Click(form, "FullInfoButton");
			Ui.Click(form, "ModifyButton");
		});
	}

	[Fact]
	public void SliderShowsTheTagsOfAnotherPage()
	{
		Ui.Run(() =>
		{
			var form = Open(MakeTiff(false, 3));
			// The slider counts from 1. Value 3 is expected to show the third page, of width 12
			// and page number "2 3 ".
			Ui.Get<TrackBar>(form, "trackBar1").Value = 3;
			Ui.Raise(form, "trackBar1_Scroll");
			Assert.Equal("Image: 3/3", Ui.Get<Label>(form, "ImageCounterLabel").Text);
			Assert.Equal("12", Cells(form, 256)[4]);
			Assert.Equal("2 3 ", Cells(form, 297)[4]);
		});
	}

	[Fact]
	public void FullInfoShowsEachTypeFromButtonAndDoubleClick()
	{
		Ui.Run(() =>
		{
			var form = Open(MakeTiff(true, 1));
			Add(form, "65001", "SHORT", "5");
			string shown = null;
			// One callback serves every Full Info dialog: it copies textBox1 into shown and closes
			// with OKButton, so each assertion reads the last dialog's text.
			Action<Form> read = dialog => { shown = Ui.Get<TextBox>(dialog, "textBox1").Text; Ui.Click(dialog, "OKButton"); };
			Select(form, 282);
			Ui.Answer(read);
			Ui.Click(form, "FullInfoButton");
			Assert.Contains("314572800 : 2097152", shown);
			Select(form, 305);
			Ui.Answer(read);
			// A double-click on the list is expected to open the same dialog as FullInfoButton.
			Ui.Raise(form, "listView1_DoubleClick");
			Assert.Contains("maker", shown);
			Select(form, 297);
			Ui.Answer(read);
			Ui.Click(form, "FullInfoButton");
			Assert.Contains("2", shown);
			// A tag the name table lacks is named as the list names it.
			Select(form, 65001);
			Ui.Answer(read);
			Ui.Click(form, "FullInfoButton");
			Assert.StartsWith("TAGID: 65001 = ???TAG???", shown);
		});
	}

	/// <summary>
	/// Values go one to a line. For a RATIONAL, seconds holds one denominator per numerator, paired
	/// by line.
	/// </summary>
	static void Add(TiffForm form, string id, string type, string values, string seconds = "")
	{
		Ui.Answer(dialog =>
		{
			Ui.Get<TextBox>(dialog, "TagIDTextBox").Text = id;
			Ui.Get<ComboBox>(dialog, "TagTypeCombo").Text = type;
			Ui.Get<TextBox>(dialog, "TagValuesTextBox").Enabled = true;
			Ui.Get<TextBox>(dialog, "TagValuesTextBox").Text = values;
			Ui.Get<TextBox>(dialog, "RationalSecondTextBox").Text = seconds;
			Ui.Press("OK");
			Ui.Click(dialog, "OKButton");
		});
		Ui.Click(form, "AddButton");
	}

	[Fact]
	public void AddTagOfEachTypeWritesItAndKeepsTheImage()
	{
		Ui.Run(() =>
		{
			string path = MakeTiff(true, 2);
			var before = Pixels(path, 1);
			var form = Open(path);
			Add(form, "65000", "BYTE", "7\r\n9");
			Add(form, "315", "ASCII", "an artist");
			// 60000 fits an unsigned SHORT (at most 65535) and 4000000000 fits an unsigned LONG
			// (at most 4294967295), though neither fits the signed type of the same size.
			Add(form, "65001", "SHORT", "60000");
			Add(form, "65002", "LONG", "4000000000");
			Add(form, "65003", "RATIONAL", "3\r\n5", "4\r\n6");
			// Blank lines hold no value.
			Add(form, "65004", "SHORT", "1\r\n\r\n2\r\n");
			// Skip(3) starts at the count: the blank lines are expected to leave 2 values, "1 2 ",
			// not 4.
			Assert.Equal(new[] { "2", "1 2 " }, Cells(form, 65004).Skip(3).Take(2));
			Assert.Equal(new[] { "BYTE", "2", "7 9 " }, Cells(form, 65000).Skip(2).Take(3));
			Assert.Equal("an artist", Cells(form, 315)[4]);
			Assert.Equal("60000", Cells(form, 65001)[4]);
			Assert.Equal(new[] { "RATIONAL", "2" }, Cells(form, 65003).Skip(2).Take(2));
			// A separate LibTiff reader shows that ARTIST (315) reached the file, not only the
			// list.
			using (var tiff = Tiff.Open(path, "r"))
				Assert.Equal("an artist", tiff.GetField(TiffTag.ARTIST)[0].ToString());
			// Adding the tags is expected to leave the second page's pixels unchanged, byte for
			// byte.
			Assert.Equal(before, Pixels(path, 1));
			string shown = null;
			Select(form, 65003);
			Ui.Answer(dialog => { shown = Ui.Get<TextBox>(dialog, "textBox1").Text; Ui.Click(dialog, "OKButton"); });
			Ui.Click(form, "FullInfoButton");
			// The pairs 3/4 and 5/6 are expected as numerator : denominator, separated by a tab.
			Assert.Contains("3 : 4\t5 : 6", shown);
		});
	}

	[Fact]
	public void AddTagChecksItsInput()
	{
		Ui.Run(() =>
		{
			var form = Open(MakeTiff(false, 1));
			// Each rejected entry is expected to clear its box and add one message. 300 is over a
			// BYTE's 255, "1x" and "1x2" are not numbers, and "6a5" is no tag ID: four texts, in
			// that order.
			Ui.Answer(dialog =>
			{
				var values = Ui.Get<TextBox>(dialog, "TagValuesTextBox");
				Ui.Get<TextBox>(dialog, "TagIDTextBox").Text = "65010";
				Ui.Get<ComboBox>(dialog, "TagTypeCombo").Text = "BYTE";
				values.Enabled = true;
				Ui.Press("OK");
				values.Text = "300";
				Assert.Equal("", values.Text);
				Ui.Press("OK");
				values.Text = "1x";
				Assert.Equal("", values.Text);
				Ui.Press("OK");
				values.Text = "1x2";
				Assert.Equal("", values.Text);
				Ui.Press("OK");
				Ui.Get<TextBox>(dialog, "TagIDTextBox").Text = "6a5";
				Assert.Equal("", Ui.Get<TextBox>(dialog, "TagIDTextBox").Text);
				Ui.Click(dialog, "Cancelbutton");
			});
			Ui.Click(form, "AddButton");
			Assert.Equal(new[] { "This tag can't greater than 255", "Invalid input data", "Invalid input data", "Invalid input data" }, Ui.Messages);
			Assert.Null(Row(form, 65010));
		});
	}

	[Fact]
	public void ModifyTagOpensWithItsValuesAndReplacesThem()
	{
		Ui.Run(() =>
		{
			string path = MakeTiff(false, 1);
			var form = Open(path);
			string[] loaded = null;
			Select(form, 282);
			Ui.Answer(dialog =>
			{
				// The values box holds the numerators and RationalSecondTextBox the denominators,
				// so XRESOLUTION loads as 314572800 over 2097152.
				loaded = Ui.Get<TextBox>(dialog, "TagValuesTextBox").Lines.Concat(Ui.Get<TextBox>(dialog, "RationalSecondTextBox").Lines).ToArray();
				Ui.Get<TextBox>(dialog, "TagValuesTextBox").Text = "300";
				Ui.Get<TextBox>(dialog, "RationalSecondTextBox").Text = "1";
				Ui.Press("OK");
				Ui.Click(dialog, "OKButton");
			});
			Ui.Click(form, "ModifyButton");
			Assert.Equal(new[] { "314572800", "2097152" }, loaded);
			using (var tiff = Tiff.Open(path, "r"))
				Assert.Equal(300f, tiff.GetField(TiffTag.XRESOLUTION)[0].ToFloat());
			Select(form, 305);
			Ui.Answer(dialog =>
			{
				loaded = Ui.Get<TextBox>(dialog, "TagValuesTextBox").Lines;
				Ui.Get<TextBox>(dialog, "TagValuesTextBox").Text = "another";
				Ui.Press("OK");
				Ui.Click(dialog, "OKButton");
			});
			Ui.Click(form, "ModifyButton");
			Assert.Equal(new[] { "maker" }, loaded);
			Assert.Equal("another", Cells(form, 305)[4]);
		});
	}

	[Fact]
	public void ModifyTagChecksItsInput()
	{
		Ui.Run(() =>
		{
			var form = Open(MakeTiff(false, 1));
			Select(form, 297);
			Ui.Answer(dialog =>
			{
				var values = Ui.Get<TextBox>(dialog, "TagValuesTextBox");
				var seconds = Ui.Get<TextBox>(dialog, "RationalSecondTextBox");
				Ui.Press("OK");
				// PAGENUMBER opens as SHORT, so "1x2" is refused. Switching to RATIONAL is
				// expected to enable the seconds box, where "1", a blank line and "x" are refused
				// too.
				values.Text = "1x2";
				Assert.Equal("", values.Text);
				Ui.Get<ComboBox>(dialog, "TagTypeCombo").Text = "RATIONAL";
				Assert.True(seconds.Enabled);
				Ui.Press("OK");
				seconds.Text = "1\r\n\r\nx";
				Assert.Equal("", seconds.Text);
				Ui.Get<ComboBox>(dialog, "TagTypeCombo").Text = "SHORT";
				// Back at SHORT, "5", a blank line and "7" are accepted and listed as "5 7 ". The
				// confirmation question is the third expected text.
				values.Text = "5\r\n\r\n7";
				Ui.Press("OK");
				Ui.Click(dialog, "OKButton");
			});
			Ui.Click(form, "ModifyButton");
			Assert.Equal(new[] { "Invalid input data", "Invalid input data", "Are you sure you want to modify this tag?" }, Ui.Messages);
			Assert.Equal("5 7 ", Cells(form, 297)[4]);
		});
	}

	[Fact]
	public void DeleteTagRemovesAnOrdinaryTagAndRefusesALockedOne()
	{
		Ui.Run(() =>
		{
			string path = MakeTiff(true, 2);
			var before = Pixels(path, 1);
			var form = Open(path);
			// SOFTWARE is deleted after confirmation. IMAGEWIDTH is confirmed but refused as
			// locked, and PAGENUMBER is declined at the question. Each attempt adds two expected
			// texts, in that order.
			Select(form, 305);
			Ui.Press("OK");
			Ui.Press("OK");
			Ui.Click(form, "DeleteButton");
			Assert.Null(Row(form, 305));
			Select(form, 256);
			Ui.Press("OK");
			Ui.Press("OK");
			Ui.Click(form, "DeleteButton");
			Assert.NotNull(Row(form, 256));
			Select(form, 297);
			Ui.Press("Cancel");
			Ui.Press("OK");
			Ui.Click(form, "DeleteButton");
			Assert.NotNull(Row(form, 297));
			Assert.Equal(new[] { "Are you sure you want to delete this tag?", "The tag is deleted successful",
				"Are you sure you want to delete this tag?", "Cannot delete this tag, becaused it is a locked tag",
				"Are you sure you want to delete this tag?", "This tag isn't deleted, becaused it is a locked tag" }, Ui.Messages);
			Assert.Equal(before, Pixels(path, 1));
		});
	}

	[Fact]
	public void CloseClosesTheWindow()
	{
		Ui.Run(() =>
		{
			var form = Open(MakeTiff(false, 1));
			Ui.Click(form, "CloseButton");
			// Either outcome passes: the form disposed, or only hidden.
			Assert.True(form.IsDisposed || !form.Visible);
		});
	}
}
