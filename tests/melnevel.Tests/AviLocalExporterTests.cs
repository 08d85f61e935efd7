/*
 * Builds a 600 ms recording on disk and exports it with cAviLocalExporter. The recording is a .dat
 * file of samples, each with a 28-byte header, plus a .dax index of their 8-byte offsets.
 * PreloadExport runs first and reports the frame size. Export then ends through the Exported
 * event, which the test waits for before Close. With includeaudio 2 the audio goes to a separate
 * 16-bit WAV and the AVI has one stream. With 1 the audio is a second AVI stream.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Text;
using System.Threading;
using melnevel;
using Xunit;

namespace melnevel.Tests
{
	public class AviLocalExporterTests : IDisposable
	{
		private const int WIDTH = 64;
		private const int HEIGHT = 48;
		/// <summary>
		/// FILETIME counts 100 ns units, so 10000 of them make one millisecond.
		/// </summary>
		private const long MS = 10000;
		/// <summary>
		/// xUnit makes a new instance for each test, so each test gets its own folder, which
		/// Dispose removes.
		/// </summary>
		private readonly string folder = Path.Combine(Path.GetTempPath(), "melnevel" + Guid.NewGuid().ToString("N"));

		public AviLocalExporterTests()
		{
			Directory.CreateDirectory(folder);
		}

		public void Dispose()
		{
			Directory.Delete(folder, true);
		}

		[Fact]
		public void ExportsClipToAviAndWav()
		{
			string avi = export(2);
			Dictionary<string, List<byte[]>> chunks = readriff(File.ReadAllBytes(avi));
			byte[] avih = chunks["avih"][0];
			// AVI main header: microseconds per frame at offset 0 (200000 is 5 fps), total frames
			// at 16, stream count at 24.
			Assert.Equal(200000, BitConverter.ToInt32(avih, 0));
			Assert.Equal(4, BitConverter.ToInt32(avih, 16));
			Assert.Equal(1, BitConverter.ToInt32(avih, 24));
			checkvideo(chunks);
			Assert.False(chunks.ContainsKey("01wb"));

			byte[] wav = File.ReadAllBytes(Path.ChangeExtension(avi, ".wav"));
			Assert.Equal("RIFF", Encoding.ASCII.GetString(wav, 0, 4));
			Assert.Equal(wav.Length - 8, BitConverter.ToInt32(wav, 4));
			Assert.Equal("WAVEfmt ", Encoding.ASCII.GetString(wav, 8, 8));
			// WAV layout: sample rate at 24, bits per sample at 34, data size at 40, samples from
			// 44.
			Assert.Equal(8000, BitConverter.ToInt32(wav, 24));
			Assert.Equal(16, BitConverter.ToInt16(wav, 34));
			Assert.Equal("data", Encoding.ASCII.GetString(wav, 36, 4));
			// 20 mu-law blocks of 240 bytes become 20 PCM blocks of 480 bytes.
			Assert.Equal(20 * 480, BitConverter.ToInt32(wav, 40));
			Assert.Equal(44 + 20 * 480, wav.Length);
			// mu-law 0x00 is the most negative level.
			Assert.Equal(-32124, BitConverter.ToInt16(wav, 44));
		}

		[Fact]
		public void ExportsAudioIntoTheAviStream()
		{
			string avi = export(1);
			Dictionary<string, List<byte[]>> chunks = readriff(File.ReadAllBytes(avi));
			Assert.Equal(2, BitConverter.ToInt32(chunks["avih"][0], 24));
			checkvideo(chunks);
			byte[] audiostrh = chunks["strh"][1];
			Assert.Equal("auds", Encoding.ASCII.GetString(audiostrh, 0, 4));
			// Stream length at offset 32 is 4800 one-byte mu-law samples, which is 600 ms at 8000
			// Hz.
			Assert.Equal(20 * 240, BitConverter.ToInt32(audiostrh, 32));
			Assert.Equal(8000, BitConverter.ToInt32(chunks["strf"][1], 4));
			Assert.Equal(20, chunks["01wb"].Count);
			// Each idx1 entry is 16 bytes, so 4 video chunks plus 20 audio chunks give 24 entries.
			Assert.Equal(24, chunks["idx1"][0].Length / 16);
			Assert.False(File.Exists(Path.ChangeExtension(avi, ".wav")));
		}

		private static void checkvideo(Dictionary<string, List<byte[]>> chunks)
		{
			byte[] strh = chunks["strh"][0];
			Assert.Equal("vidsMSVC", Encoding.ASCII.GetString(strh, 0, 8));
			// Stream header rate at 24 and length at 32: 5 frames a second, 4 frames.
			Assert.Equal(5, BitConverter.ToInt32(strh, 24));
			Assert.Equal(4, BitConverter.ToInt32(strh, 32));
			// BITMAPINFOHEADER: width at 4, height at 8, bit count at 14, and compression at 16,
			// where 0 is uncompressed RGB.
			byte[] strf = chunks["strf"][0];
			Assert.Equal(WIDTH, BitConverter.ToInt32(strf, 4));
			Assert.Equal(HEIGHT, BitConverter.ToInt32(strf, 8));
			Assert.Equal(24, BitConverter.ToInt16(strf, 14));
			Assert.Equal(0, BitConverter.ToInt32(strf, 16));
			Assert.Equal(4, chunks["00db"].Count);
			foreach (byte[] frame in chunks["00db"])
			{
				// Rows of 64 pixels at 3 bytes are 192 bytes, already a multiple of 4, so the
				// frames carry no padding.
				Assert.Equal(WIDTH * 3 * HEIGHT, frame.Length);
				// Bottom-up rows: the first row is the picture's blue bottom, the last its red top.
				Assert.True(frame[0] > 200 && frame[2] < 60);
				// Bytes are in BGR order, so the last byte is the red of the top row's last pixel
				// and the byte three before it is its blue.
				Assert.True(frame[frame.Length - 1] > 200 && frame[frame.Length - 3] < 60);
			}
		}

		/// <summary>Writes a 600 ms clip (4 JPEG frames at 5 fps, 20 mu-law blocks of 30 ms) and exports it.</summary>
		private string export(int includeaudio)
		{
			string input = Path.Combine(folder, "clip");
			long start = new DateTime(2026, 1, 2, 3, 4, 5, DateTimeKind.Utc).ToFileTimeUtc();
			byte[] jpeg = jpegpicture();
			byte[] mulaw = new byte[240];
			int firstaudioindex = -1, count = 0;
			using (FileStream media = File.Create(input + ".dat"))
			using (FileStream index = File.Create(input + ".dax"))
			{
				// The loop steps 10 ms at a time up to 590 ms. It writes frames at 0, 200 and 400
				// ms and an audio block every 30 ms, 20 blocks in all. At t = 0 the frame is
				// written first, so firstaudioindex is 1.
				for (long t = 0; t < 600 * MS; t += 10 * MS)
				{
					if (t % (200 * MS) == 0)
						writesample(media, index, 0, 1, start + t, jpeg, ref count);
					if (t % (30 * MS) == 0)
					{
						if (firstaudioindex < 0)
							firstaudioindex = count;
						writesample(media, index, 1, 1, start + t, mulaw, ref count);
					}
				}
				// A fourth frame at 600 ms brings count to 24 samples, with 23 as the last index.
				writesample(media, index, 0, 1, start + 600 * MS, jpeg, ref count);
			}

			cAviLocalExporter exporter = new cAviLocalExporter();
			cAvi.BITMAPINFO info = new cAvi.BITMAPINFO();
			Bitmap first = null;
			MemoryStream firststream = null;
			Assert.Equal(0, exporter.PreloadExport(input, 0, firstaudioindex, count - 1, ref info, ref first, ref firststream));
			Assert.Equal(WIDTH, info.bmiHeader.biWidth);
			first.Dispose();
			firststream.Close();

			// This starts at 1, so the check below shows that the handler ran and reported 0.
			int exported = 1;
			ManualResetEvent done = new ManualResetEvent(false);
			exporter.Exported += (sender, e) => { exported = e.number; done.Set(); };
			string output = Path.Combine(folder, "clip.avi");
			Assert.Equal(0, exporter.Export((uint)cAvi.mmioStringToFOURCC("MSVC", 0), 7500, 5, output, includeaudio, -1, Color.White, 10, null));
			Assert.True(done.WaitOne(20000));
			exporter.Close();
			Assert.Equal(0, exported);
			return output;
		}

		/// <summary>A sample as the recorder stores it: a 28-byte header (see solrenoron.cSample), its body, and its offset in the index.</summary>
		private static void writesample(FileStream media, FileStream index, byte mediatype, byte subtype, long time, byte[] body, ref int count)
		{
			byte[] header = new byte[28];
			// Subtype goes at offset 2, media type at 3 (0 for video and 1 for audio in this
			// test), FILETIME at 6, and header plus body length at 14.
			header[2] = subtype;
			header[3] = mediatype;
			BitConverter.GetBytes(time).CopyTo(header, 6);
			BitConverter.GetBytes(28 + body.Length).CopyTo(header, 14);
			// The index entry is the sample's offset in the media file, taken before its header is
			// written.
			index.Write(BitConverter.GetBytes(media.Position), 0, 8);
			media.Write(header, 0, 28);
			media.Write(body, 0, body.Length);
			count++;
		}

		private static byte[] jpegpicture()
		{
			using (Bitmap picture = new Bitmap(WIDTH, HEIGHT, PixelFormat.Format24bppRgb))
			using (MemoryStream stream = new MemoryStream())
			{
				using (Graphics g = Graphics.FromImage(picture))
				{
					g.FillRectangle(Brushes.Red, 0, 0, WIDTH, HEIGHT / 2);
					g.FillRectangle(Brushes.Blue, 0, HEIGHT / 2, WIDTH, HEIGHT / 2);
				}
				picture.Save(stream, ImageFormat.Jpeg);
				return stream.ToArray();
			}
		}

		/// <summary>The chunks of a RIFF file by id, in file order, with the lists opened; checks each size.</summary>
		private static Dictionary<string, List<byte[]>> readriff(byte[] file)
		{
			Assert.Equal("RIFF", Encoding.ASCII.GetString(file, 0, 4));
			Assert.Equal(file.Length - 8, BitConverter.ToInt32(file, 4));
			Assert.Equal("AVI ", Encoding.ASCII.GetString(file, 8, 4));
			Dictionary<string, List<byte[]>> chunks = new Dictionary<string, List<byte[]>>();
			readchunks(file, 12, file.Length, chunks);
			return chunks;
		}

		private static void readchunks(byte[] file, int position, int end, Dictionary<string, List<byte[]>> chunks)
		{
			while (position < end)
			{
				string id = Encoding.ASCII.GetString(file, position, 4);
				int size = BitConverter.ToInt32(file, position + 4);
				Assert.True(position + 8 + size <= end);
				// A LIST's size includes its 4-byte list type, so its children run from position +
				// 12 to the end of the chunk.
				if (id == "LIST")
					readchunks(file, position + 12, position + 8 + size, chunks);
				else
				{
					byte[] data = new byte[size];
					Buffer.BlockCopy(file, position + 8, data, 0, size);
					if (!chunks.ContainsKey(id))
						chunks[id] = new List<byte[]>();
					chunks[id].Add(data);
				}
				// RIFF pads odd-sized chunks to an even length, hence the extra byte.
				position += 8 + size + (size & 1);
			}
		}
	}
}
