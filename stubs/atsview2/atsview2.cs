// Stand-in for the COM MJPEG viewer (atsview2), under the names that atsdecode.cMJPEGDecoder calls.
// It decodes the JPEG picture for real with System.Drawing and hands the picture back through
// OnDecoded as a BITMAPINFOHEADER and bottom-up 24-bit DIB rows, both in native memory that lives
// for the duration of the event.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;

namespace atsview2
{
	public delegate void _IviewerEvents_OnDecodedEventHandler(long bitmapinfo, long bitmapdata, int bitmapdatalength);

	public interface Cviewer
	{
		int RenderMJPEGSample(byte[] sampledata, int sampledatasize, int sampledataoffset, long absolutetimestamp, ref int width, ref int height);
		int Restore();
		void Close();
		event _IviewerEvents_OnDecodedEventHandler OnDecoded;
	}

	public class CviewerClass : Cviewer
	{
		private const int BITMAPINFOHEADERSIZE = 40;

		public event _IviewerEvents_OnDecodedEventHandler OnDecoded;

		/// <summary>
		/// Decodes the JPEG at sampledataoffset; returns 0 and raises OnDecoded with the picture, or
		/// -1 when the data is no picture.
		/// </summary>
		public int RenderMJPEGSample(byte[] sampledata, int sampledatasize, int sampledataoffset, long absolutetimestamp, ref int width, ref int height)
		{
			byte[] header;
			byte[] rows;
			try
			{
				using (MemoryStream stream = new MemoryStream(sampledata, sampledataoffset, sampledatasize))
				using (Bitmap picture = new Bitmap(stream))
				using (Bitmap rgb = picture.Clone(new Rectangle(0, 0, picture.Width, picture.Height), PixelFormat.Format24bppRgb))
				{
					width = rgb.Width;
					height = rgb.Height;
					int stride = (width * 3 + 3) & ~3;
					rows = new byte[stride * height];
					BitmapData bits = rgb.LockBits(new Rectangle(0, 0, width, height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
					// DIB rows run bottom-up.
					for (int y = 0; y < height; y++)
						Marshal.Copy(new IntPtr(bits.Scan0.ToInt64() + (long)y * bits.Stride), rows, (height - 1 - y) * stride, width * 3);
					rgb.UnlockBits(bits);
				}
			}
			catch (Exception)
			{
				return -1;
			}

			header = new byte[BITMAPINFOHEADERSIZE];
			BitConverter.GetBytes(BITMAPINFOHEADERSIZE).CopyTo(header, 0);
			BitConverter.GetBytes(width).CopyTo(header, 4);
			BitConverter.GetBytes(height).CopyTo(header, 8);
			BitConverter.GetBytes((short)1).CopyTo(header, 12);
			BitConverter.GetBytes((short)24).CopyTo(header, 14);
			BitConverter.GetBytes(rows.Length).CopyTo(header, 20);

			IntPtr info = Marshal.AllocHGlobal(header.Length);
			IntPtr data = Marshal.AllocHGlobal(rows.Length);
			try
			{
				Marshal.Copy(header, 0, info, header.Length);
				Marshal.Copy(rows, 0, data, rows.Length);
				_IviewerEvents_OnDecodedEventHandler handler = OnDecoded;
				if (handler != null)
					handler(info.ToInt64(), data.ToInt64(), rows.Length);
			}
			finally
			{
				Marshal.FreeHGlobal(data);
				Marshal.FreeHGlobal(info);
			}
			return 0;
		}

		/// <summary>Nothing is kept between samples, so there is nothing to restore.</summary>
		public int Restore()
		{
			return 0;
		}

		public void Close()
		{
		}
	}
}
