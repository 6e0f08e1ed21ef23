// Stand-ins for the imaging SDK's printing control (AxBIPRINTLib.AxBIPrint) and print object
// (ProgId BIPRINT.BIPrintCtrl.1). A printer is a device: they print through
// System.Drawing.Printing. A device handle (pDev) names the settings chosen in printer setup.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Printing;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Stubs;

namespace Stubs
{
	public static class Devices
	{
		static readonly List<PrinterSettings> settings = new List<PrinterSettings>();

		public static int Add(PrinterSettings s)
		{
			settings.Add(s);
			return settings.Count;
		}

		public static PrinterSettings Get(int pDev)
		{
			return pDev > 0 && pDev <= settings.Count ? settings[pDev - 1] : null;
		}
	}

	[ComVisible(true), ProgId("BIPRINT.BIPrintCtrl.1")]
	public class BIPrintCtrl
	{
		PrintDocument document;
		readonly List<int> pages = new List<int>();

		/// <summary>Gets ready to print on the device pDev, or else on the printer named (the default one when none is).</summary>
		public bool PrepareToPrintEx(int pDev, string printerName, int hWnd, string docName, short copies, int a, bool b, bool c, bool d, bool e, bool f, bool g, bool h, bool i, bool j)
		{
			document = new PrintDocument();
			var settings = Devices.Get(pDev);
			if (settings != null)
				document.PrinterSettings = settings;
			else if (!string.IsNullOrEmpty(printerName))
				document.PrinterSettings.PrinterName = printerName;
			document.DocumentName = string.IsNullOrEmpty(docName) ? "Image" : System.IO.Path.GetFileName(docName);
			document.PrinterSettings.Copies = Math.Max((short)1, copies);
			pages.Clear();
			return document.PrinterSettings.IsValid;
		}

		public bool PrintDIBPage(int hDib, int fit, int a, int b, int c)
		{
			if (document == null || Dibs.Get(hDib) == null)
				return false;
			pages.Add(hDib);
			return true;
		}

		/// <summary>Prints the pages given, each fitted into the page's margins.</summary>
		public bool EndPrint()
		{
			if (document == null || pages.Count == 0)
				return false;
			int next = 0;
			document.PrintPage += (sender, e) =>
			{
				var image = Dibs.Get(pages[next++]);
				var area = e.MarginBounds;
				var dpi = Dibs.Dpi(image);
				float scale = Math.Min(area.Width / (image.Width * 100f / dpi.Width), area.Height / (image.Height * 100f / dpi.Height));
				scale = Math.Min(1, scale);
				e.Graphics.DrawImage(image, area.X, area.Y, image.Width * 100f / dpi.Width * scale, image.Height * 100f / dpi.Height * scale);
				e.HasMorePages = next < pages.Count;
			};
			document.Print();
			document.Dispose();
			document = null;
			return true;
		}
	}
}

namespace AxBIPRINTLib
{
	public class AxBIPrint : AxStandIn
	{
		/// <summary>The device of the printer named; with showProperties its settings dialog comes first (Cancel gives 0).</summary>
		public int BiPrintSetup(string printerName, bool showProperties)
		{
			var settings = new PrinterSettings { PrinterName = printerName };
			if (!settings.IsValid)
				return 0;
			if (showProperties)
			{
				using (var dialog = new PrintDialog { PrinterSettings = settings, UseEXDialog = true })
					if (dialog.ShowDialog() != DialogResult.OK)
						return 0;
			}
			return Devices.Add(settings);
		}
	}
}
