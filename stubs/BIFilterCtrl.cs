// Stand-in for the imaging SDK's frequency filter object (ProgId BIFILTER.BIFilterCtrl.1): the
// spectrum of an image, and the inverse and Wiener filters that undo a degradation whose point
// spread function is given as an image. Works on grey levels with a radix-2 FFT.
using System;
using System.Drawing;
using System.Runtime.InteropServices;

namespace Stubs
{
	[ComVisible(true), ProgId("BIFILTER.BIFilterCtrl.1")]
	public class BIFilterCtrl
	{
		static int PowerOfTwo(int n)
		{
			int p = 1;
			while (p < n)
				p <<= 1;
			return p;
		}

		/// <summary>In-place FFT of one line (inverse: conjugate kernel, scaled by 1/n). Twiddles come from sin and cos.</summary>
		static void Fft(double[] re, double[] im, bool inverse)
		{
			int n = re.Length;
			for (int i = 1, j = 0; i < n; i++)
			{
				int bit = n >> 1;
				for (; (j & bit) != 0; bit >>= 1)
					j ^= bit;
				j ^= bit;
				if (i < j)
				{
					(re[i], re[j]) = (re[j], re[i]);
					(im[i], im[j]) = (im[j], im[i]);
				}
			}
			for (int length = 2; length <= n; length <<= 1)
			{
				double angle = 2 * Math.PI / length * (inverse ? 1 : -1);
				for (int start = 0; start < n; start += length)
					for (int k = 0; k < length / 2; k++)
					{
						double wr = Math.Cos(angle * k), wi = Math.Sin(angle * k);
						int a = start + k, b = a + length / 2;
						double tr = re[b] * wr - im[b] * wi, ti = re[b] * wi + im[b] * wr;
						re[b] = re[a] - tr; im[b] = im[a] - ti;
						re[a] += tr; im[a] += ti;
					}
			}
			if (inverse)
				for (int i = 0; i < n; i++)
				{
					re[i] /= n; im[i] /= n;
				}
		}

		/// <summary>2-D FFT of a size x size grid, rows then columns.</summary>
		static void Fft2(double[,] re, double[,] im, bool inverse)
		{
			int size = re.GetLength(0);
			var lineRe = new double[size];
			var lineIm = new double[size];
			for (int pass = 0; pass < 2; pass++)
				for (int i = 0; i < size; i++)
				{
					for (int k = 0; k < size; k++)
					{
						lineRe[k] = pass == 0 ? re[i, k] : re[k, i];
						lineIm[k] = pass == 0 ? im[i, k] : im[k, i];
					}
					Fft(lineRe, lineIm, inverse);
					for (int k = 0; k < size; k++)
						if (pass == 0) { re[i, k] = lineRe[k]; im[i, k] = lineIm[k]; }
						else { re[k, i] = lineRe[k]; im[k, i] = lineIm[k]; }
				}
		}

		/// <summary>The grey levels of the image in a square grid of a power of two, zero-padded.</summary>
		static double[,] Grid(Bitmap image, int size)
		{
			var grey = Pixels.Grey(image);
			var grid = new double[size, size];
			for (int y = 0; y < Math.Min(size, image.Height); y++)
				for (int x = 0; x < Math.Min(size, image.Width); x++)
					grid[y, x] = grey[y, x];
			return grid;
		}

		/// <summary>
		/// The centred magnitude spectrum as an 8-bit image, scaled to 0..255: method 0 on a log
		/// scale, method 1 by square roots.
		/// </summary>
		public int FreqDIBFFT(int hDib, int method)
		{
			var image = Dibs.Get(hDib);
			if (image == null || method < 0 || method > 1)
				return 0;
			int size = PowerOfTwo(Math.Max(image.Width, image.Height));
			var re = Grid(image, size);
			var im = new double[size, size];
			Fft2(re, im, false);
			var value = new double[size, size];
			double max = 0;
			for (int y = 0; y < size; y++)
				for (int x = 0; x < size; x++)
				{
					double magnitude = Math.Sqrt(re[y, x] * re[y, x] + im[y, x] * im[y, x]);
					double v = method == 0 ? Math.Log(1 + magnitude) : Math.Sqrt(magnitude);
					value[(y + size / 2) % size, (x + size / 2) % size] = v;
					max = Math.Max(max, v);
				}
			var levels = new byte[size, size];
			for (int y = 0; y < size; y++)
				for (int x = 0; x < size; x++)
					levels[y, x] = (byte)(max > 0 ? value[y, x] * 255 / max : 0);
			return Dibs.Add(Pixels.GreyImage(levels));
		}

		/// <summary>
		/// Restores the image from a degradation given by the point spread function image hDeg:
		/// F = G·conj(H) / (|H|² + K), with the gain limited to the spectral multiplier. Method 1
		/// keeps the complex division (phase and magnitude); method 0 corrects the magnitude only
		/// (square roots of the power spectra) and keeps the phase of the degraded image.
		/// </summary>
		static int Restore(long hDib, long hDeg, double noiseRatio, int method, int multiplier)
		{
			var image = Dibs.Get(hDib);
			var degradation = Dibs.Get(hDeg);
			if (image == null || degradation == null || method < 0 || method > 1 || multiplier < 1 || noiseRatio < 0)
				return 0;
			int size = PowerOfTwo(Math.Max(image.Width, image.Height));
			var gRe = Grid(image, size);
			var gIm = new double[size, size];
			Fft2(gRe, gIm, false);
			// The point spread function: its dark pixels weigh, normalised to a sum of 1, centred on the origin.
			var psf = Pixels.Grey(degradation);
			var hRe = new double[size, size];
			var hIm = new double[size, size];
			double sum = 0;
			for (int y = 0; y < psf.GetLength(0); y++)
				for (int x = 0; x < psf.GetLength(1); x++)
					sum += 255 - psf[y, x];
			if (sum <= 0)
				return 0;
			for (int y = 0; y < psf.GetLength(0); y++)
				for (int x = 0; x < psf.GetLength(1); x++)
				{
					int ty = ((y - psf.GetLength(0) / 2) % size + size) % size, tx = ((x - psf.GetLength(1) / 2) % size + size) % size;
					hRe[ty, tx] += (255 - psf[y, x]) / sum;
				}
			Fft2(hRe, hIm, false);
			for (int y = 0; y < size; y++)
				for (int x = 0; x < size; x++)
				{
					double power = hRe[y, x] * hRe[y, x] + hIm[y, x] * hIm[y, x];
					double denominator = power + noiseRatio;
					if (method == 1)
					{
						double wr = denominator > 0 ? hRe[y, x] / denominator : 0, wi = denominator > 0 ? -hIm[y, x] / denominator : 0;
						double gain = Math.Sqrt(wr * wr + wi * wi);
						if (gain > multiplier) { wr *= multiplier / gain; wi *= multiplier / gain; }
						double r = gRe[y, x] * wr - gIm[y, x] * wi, i = gRe[y, x] * wi + gIm[y, x] * wr;
						gRe[y, x] = r; gIm[y, x] = i;
					}
					else
					{
						double gain = denominator > 0 ? Math.Min(multiplier, Math.Sqrt(power) / denominator) : 0;
						gRe[y, x] *= gain; gIm[y, x] *= gain;
					}
				}
			Fft2(gRe, gIm, true);
			var levels = new byte[image.Height, image.Width];
			for (int y = 0; y < image.Height; y++)
				for (int x = 0; x < image.Width; x++)
					levels[y, x] = (byte)Math.Max(0, Math.Min(255, Math.Round(gRe[y, x])));
			var dpi = Dibs.Dpi(image);
			return Dibs.Add(Pixels.GreyImage(levels, dpi.Width, dpi.Height));
		}

		public int FreqDIBWiener(int hDib, int hDeg, double noiseRatio, int method, int spectralMultiplier)
		{
			return Restore(hDib, hDeg, noiseRatio, method, spectralMultiplier);
		}

		/// <summary>The inverse filter: the Wiener filter without noise.</summary>
		public int FreqDIBInverse(int hDib, int hDeg, int method, int spectralMultiplier)
		{
			return Restore(hDib, hDeg, 0, method, spectralMultiplier);
		}
	}
}
