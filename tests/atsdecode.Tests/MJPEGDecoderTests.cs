/*
 * Tests cMJPEGDecoder on a sample built in memory: 28 zero header bytes followed by a JPEG of a
 * picture that is red above and blue below. One test decodes it and checks the reported size, the
 * BMP bytes and both colours. The other decodes a good sample, then the same array with its JPEG
 * start zeroed, and expects null the second time.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using atsdecode;
using Xunit;

namespace atsdecode.Tests
{
	public class MJPEGDecoderTests
	{
		[Fact]
		public void DecodesJpegSampleToBitmapOfItsSize()
		{
			byte[] sample = jpegsample(48, 32);
			cMJPEGDecoder decoder = new cMJPEGDecoder();
			int width = 0, height = 0;
			// The 28 passed here equals the length of the header that jpegsample writes before the
			// JPEG.
			byte[] bmp = decoder.DecodeMJPEGSample(28, sample, sample.Length, ref width, ref height);
			decoder.Close();

			Assert.Equal(48, width);
			Assert.Equal(32, height);
			Assert.Equal((byte)'B', bmp[0]);
			// A BMP stores its file size as an int at offset 2, so this checks that the array
			// holds exactly one bitmap file.
			Assert.Equal(bmp.Length, BitConverter.ToInt32(bmp, 2));
			using (Bitmap picture = new Bitmap(new MemoryStream(bmp)))
			{
				Assert.Equal(48, picture.Width);
				Assert.Equal(32, picture.Height);
				// The top half is red, the bottom half blue.
				Assert.True(picture.GetPixel(10, 4).R > 200 && picture.GetPixel(10, 4).B < 60);
				Assert.True(picture.GetPixel(10, 28).B > 200 && picture.GetPixel(10, 28).R < 60);
			}
		}

		[Fact]
		public void DamagedSampleAfterGoodOneGivesNoBitmap()
		{
			byte[] sample = jpegsample(48, 32);
			cMJPEGDecoder decoder = new cMJPEGDecoder();
			int width = 0, height = 0;
			Assert.NotNull(decoder.DecodeMJPEGSample(28, sample, sample.Length, ref width, ref height));
			// Zeroing 40 bytes from offset 28 wipes the start of the JPEG, its start marker
			// included, while the array length stays the same.
			Array.Clear(sample, 28, 40);
			Assert.Null(decoder.DecodeMJPEGSample(28, sample, sample.Length, ref width, ref height));
			decoder.Close();
		}

		/// <summary>A 28-byte sample header (zeros will do for the decoder) and a JPEG picture.</summary>
		private static byte[] jpegsample(int width, int height)
		{
			using (Bitmap picture = new Bitmap(width, height, PixelFormat.Format24bppRgb))
			using (MemoryStream stream = new MemoryStream())
			{
				using (Graphics g = Graphics.FromImage(picture))
				{
					g.FillRectangle(Brushes.Red, 0, 0, width, height / 2);
					g.FillRectangle(Brushes.Blue, 0, height / 2, width, height - height / 2);
				}
				stream.Write(new byte[28], 0, 28);
				picture.Save(stream, ImageFormat.Jpeg);
				return stream.ToArray();
			}
		}
	}
}
