/*
 * Tests cMotionDetector on pairs of synthetic 80x64 BMP frames, grey with an optional white 16x16
 * square. A square that appears must push the motion value above the threshold and light its
 * blocks in the motion bitmap. Equal frames, or a change only under cleared mask bits, must give
 * value 0. The last test checks that SetupMotion still returns after ProcessFrame throws.
 */
using System;
using System.Drawing;
using System.Threading.Tasks;
using talrito;
using Xunit;

namespace talrito.Tests
{
	public class MotionDetectorTests
	{
		private const int WIDTH = 80;
		private const int HEIGHT = 64;

		[Fact]
		public void MovingBlockRaisesAlarmAndShowsInMotionBitmap()
		{
			cMotionDetector detector = new cMotionDetector();
			detector.ProcessFrame(frame(-1), 0);
			// The square appears at rows 8..23 and columns 16..31; the rest of the picture is
			// unchanged.
			detector.ProcessFrame(frame(8), 400000);

			int threshold = 0, value = 0;
			Assert.True(detector.GetMotionResults(ref threshold, ref value));
			Assert.True(value > threshold);

			// 10x8 blocks; the block at top-left pixels (16..31, 8..23) covers blocks (2..3, 1..2).
			using (Bitmap motion = detector.GetMotionBitmap(0))
			{
				Assert.Equal(10, motion.Width);
				Assert.Equal(8, motion.Height);
				Assert.True(motion.GetPixel(2, 1).R > 200);
				// Block (7, 6) covers pixels 56..63 by 48..55, away from the square, so it shows
				// no motion.
				Assert.Equal(0, motion.GetPixel(7, 6).R);
			}
		}

		[Fact]
		public void EqualFramesGiveNoMotion()
		{
			cMotionDetector detector = new cMotionDetector();
			detector.ProcessFrame(frame(8), 0);
			detector.ProcessFrame(frame(8), 400000);

			int threshold = 0, value = -1;
			Assert.False(detector.GetMotionResults(ref threshold, ref value));
			Assert.Equal(0, value);
		}

		[Fact]
		public void MaskedAreaIsIgnored()
		{
			cMotionDetector detector = new cMotionDetector();
			// Clear the mask's top-left quarter (rows 0..14, columns 0..19 of the 40x30 grid).
			byte[] mask = new byte[150];
			for (int i = 0; i < 150; i++)
				mask[i] = 255;
			for (int row = 0; row < 15; row++)
				for (int col = 0; col < 20; col++)
					mask[(row * 40 + col) / 8] &= (byte)~(0x80 >> ((row * 40 + col) % 8));
			detector.SetupMask(mask);
			detector.ProcessFrame(frame(-1), 0);
			detector.ProcessFrame(frame(8), 400000);

			int threshold = 0, value = -1;
			Assert.False(detector.GetMotionResults(ref threshold, ref value));
			Assert.Equal(0, value);
		}

		[Fact]
		public async Task FrameThatFailsLeavesDetectorUsable()
		{
			cMotionDetector detector = new cMotionDetector();
			detector.SetupMotion(60, 20, 0);
			Assert.Throws<DivideByZeroException>(() => detector.ProcessFrame(frame(-1), 0));
			Task setup = Task.Run(() => detector.SetupMotion(60, 20, 30));
			// WhenAny returns the setup task only if it ends within 5 s, so the failed frame must
			// not leave SetupMotion blocked.
			Assert.Same(setup, await Task.WhenAny(setup, Task.Delay(5000)));
		}

		/// <summary>A grey 24-bit bottom-up BMP with a white 16x16 square at (16, top) unless top is -1.</summary>
		private static byte[] frame(int top)
		{
			int stride = (WIDTH * 3 + 3) & ~3;
			byte[] bmp = new byte[54 + stride * HEIGHT];
			bmp[0] = (byte)'B';
			bmp[1] = (byte)'M';
			BitConverter.GetBytes(bmp.Length).CopyTo(bmp, 2);
			BitConverter.GetBytes(54).CopyTo(bmp, 10);
			BitConverter.GetBytes(40).CopyTo(bmp, 14);
			BitConverter.GetBytes(WIDTH).CopyTo(bmp, 18);
			BitConverter.GetBytes(HEIGHT).CopyTo(bmp, 22);
			BitConverter.GetBytes((short)1).CopyTo(bmp, 26);
			BitConverter.GetBytes((short)24).CopyTo(bmp, 28);
			for (int y = 0; y < HEIGHT; y++)
				for (int x = 0; x < WIDTH; x++)
				{
					bool square = top >= 0 && x >= 16 && x < 32 && y >= top && y < top + 16;
					// Rows are bottom-up: picture row y is stored as row HEIGHT-1-y, so y = 0
					// comes last in the file.
					int o = 54 + (HEIGHT - 1 - y) * stride + x * 3;
					bmp[o] = bmp[o + 1] = bmp[o + 2] = (byte)(square ? 250 : 100);
				}
			return bmp;
		}
	}
}
