/*
 * Writes AVI files in managed code behind static calls in the Video for Windows style, which
 * return int result codes. A caller opens a file (int handle), creates its streams, may give the
 * video stream a second handle with AVIMakeCompressedStream, sets each format, writes chunks and
 * ends with AVIFileRelease. The first chunk written, or the release if no chunk comes, fixes the
 * header layout: a placeholder header goes out and LIST movi opens, and from then on streams and
 * formats can no longer change. Chunks are appended to the file and their idx1 entries to a memory
 * index. At release the index is appended and the header is rewritten in place.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;

namespace melnevel
{
	/// <summary>
	/// The Video for Windows file calls and structures that the exporters use, written in managed
	/// code (avifil32 is a Windows DLL): a RIFF AVI file with an index, one LIST strl per stream
	/// and the chunks in the order they are written. No video compressor is here: the compressed
	/// stream keeps the compressor's FOURCC in the stream header and writes the frames as
	/// uncompressed DIBs (the format set on it, biCompression BI_RGB).
	/// </summary>
	public class cAvi
	{
		/// <summary>
		/// AVIFileOpen checks only the OF_CREATE bit of uMode. OF_WRITE is not needed.
		/// </summary>
		public const int OF_WRITE = 0x00000001;
		public const int OF_CREATE = 0x00001000;
		/// <summary>
		/// AVIIF_KEYFRAME is the flag in every idx1 entry, and AVIF_HASINDEX is the avih flags
		/// word. Both happen to be 0x10.
		/// </summary>
		public const int AVIIF_KEYFRAME = 0x00000010;
		public const int AVIF_HASINDEX = 0x00000010;
		public const int streamtypeVIDEO = 0x73646976;	// "vids"
		public const int streamtypeAUDIO = 0x73647561;	// "auds"

		/// <summary>
		/// Success is 0. The error codes have the high bit set, so as int they are negative and
		/// need unchecked.
		/// </summary>
		public const int AVIERR_OK = 0;
		public const int AVIERR_UNSUPPORTED = unchecked((int)0x80044065);
		public const int AVIERR_BADFORMAT = unchecked((int)0x80044066);
		public const int AVIERR_BADHANDLE = unchecked((int)0x8004406C);
		public const int AVIERR_FILEWRITE = unchecked((int)0x8004406E);
		public const int AVIERR_FILEOPEN = unchecked((int)0x8004406F);

		public delegate void NumericEventHandler(object sender, NumericEventArgs e);

		public class NumericEventArgs : EventArgs
		{
			public int number;
		}

		/// <summary>
		/// writeheader takes the avih frame size from right-left and bottom-top of the video
		/// stream. It also writes each field cut to a short into strh.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct RECT
		{
			public uint left;
			public uint top;
			public uint right;
			public uint bottom;
		}

		/// <summary>
		/// AVIFileCreateStream copies this into the stream. writeheader writes most fields as they
		/// stand, but the length and buffer size are recomputed from what was written, and dwCaps,
		/// dwEditCount, dwFormatChangeCount and szName are not written at all.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
		public struct AVISTREAMINFO
		{
			public int fccType;
			public int fccHandler;
			public int dwFlags;
			public int dwCaps;
			public short wPriority;
			public short wLanguage;
			public int dwScale;
			public int dwRate;
			public int dwStart;
			public int dwLength;
			public int dwInitialFrames;
			public int dwSuggestedBufferSize;
			public int dwQuality;
			public int dwSampleSize;
			public RECT rcFrame;
			public int dwEditCount;
			public int dwFormatChangeCount;
			[MarshalAs(UnmanagedType.ByValArray, SizeConst = 64)]
			public UInt16[] szName;
		}

		/// <summary>
		/// These are nine ints and two shorts, 40 bytes once marshalled. setformat keeps the first
		/// cbFormat of them as the strf contents.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct BITMAPINFOHEADER
		{
			public int biSize;
			public int biWidth;
			public int biHeight;
			public short biPlanes;
			public short biBitCount;
			public int biCompression;
			public int biSizeImage;
			public int biXPelsPerMeter;
			public int biYPelsPerMeter;
			public int biClrUsed;
			public int biClrImportant;
		}

		[StructLayout(LayoutKind.Sequential)]
		public struct BITMAPINFO
		{
			public BITMAPINFOHEADER bmiHeader;
		}

		/// <summary>WAVEFORMATEX: 18 bytes.</summary>
		[StructLayout(LayoutKind.Sequential, Pack = 2)]
		public struct PCMWAVEFORMAT
		{
			/// <summary>
			/// Pack = 2 keeps the struct at 18 bytes with no tail padding. So setformat accepts a
			/// cbFormat of up to 18, and 16 leaves cbSize out of strf.
			/// </summary>
			public short wFormatTag;
			public short nChannels;
			public int nSamplesPerSec;
			public int nAvgBytesPerSec;
			public short nBlockAlign;
			public short wBitsPerSample;
			public short cbSize;
		}

		/// <summary>
		/// Of these fields, only AVIMakeCompressedStream reads any, and it reads just fccHandler
		/// and dwQuality.
		/// </summary>
		[StructLayout(LayoutKind.Sequential)]
		public struct AVICOMPRESSOPTIONS
		{
			public uint fccType;
			public uint fccHandler;
			public uint dwKeyFrameEvery;
			public uint dwQuality;
			public uint dwBytesPerSecond;
			public uint dwFlags;
			public IntPtr lpFormat;
			public uint cbFormat;
			public IntPtr lpParms;
			public uint cbParms;
			public uint dwInterleaveEvery;
		}

		public class AVICOMPRESSOPTIONS_CLASS
		{
			public uint fccType;
			public uint fccHandler;
			public uint dwKeyFrameEvery;
			public uint dwQuality;
			public uint dwBytesPerSecond;
			public uint dwFlags;
			public IntPtr lpFormat;
			public uint cbFormat;
			public IntPtr lpParms;
			public uint cbParms;
			public uint dwInterleaveEvery;

			/// <summary>
			/// Copies every field one to one into a new struct.
			/// </summary>
			public AVICOMPRESSOPTIONS ToStruct()
			{
				AVICOMPRESSOPTIONS s = new AVICOMPRESSOPTIONS();
				s.fccType = fccType;
				s.fccHandler = fccHandler;
				s.dwKeyFrameEvery = dwKeyFrameEvery;
				s.dwQuality = dwQuality;
				s.dwBytesPerSecond = dwBytesPerSecond;
				s.dwFlags = dwFlags;
				s.lpFormat = lpFormat;
				s.cbFormat = cbFormat;
				s.lpParms = lpParms;
				s.cbParms = cbParms;
				s.dwInterleaveEvery = dwInterleaveEvery;
				return s;
			}
		}

		/// <summary>One stream of a file being written.</summary>
		private class avistream
		{
			public avifile file;
			/// <summary>
			/// This is the stream's index in its file's list. It gives the two-digit chunk id
			/// prefix and the order of the strl lists.
			/// </summary>
			public int number;
			public AVISTREAMINFO info;
			/// <summary>
			/// Stays empty until setformat runs, and is then written as an strf of length 0.
			/// </summary>
			public byte[] format = new byte[0];
			/// <summary>
			/// These are totals kept by writechunk (chunk count, data bytes without padding,
			/// largest chunk). writeheader turns them into lengths, frame counts and buffer sizes.
			/// </summary>
			public int chunks;
			public long bytes;
			public int maxchunk;
		}

		/// <summary>A file being written: the header is reserved at the first chunk and written at release.</summary>
		private class avifile
		{
			public FileStream file;
			public List<avistream> streams = new List<avistream>();
			/// <summary>
			/// Holds the idx1 entries, 16 bytes each, until release appends them to the file.
			/// </summary>
			public MemoryStream index = new MemoryStream();
			/// <summary>
			/// Is -1 until startmovi runs; after that it is the file offset of the "movi" FOURCC.
			/// Index offsets count from it, and its being set freezes streams and formats.
			/// </summary>
			public long movi = -1;
		}

		/// <summary>
		/// Both tables are guarded by locking files. One counter numbers file and stream handles,
		/// starting at 1.
		/// </summary>
		private static readonly Dictionary<int, avifile> files = new Dictionary<int, avifile>();
		private static readonly Dictionary<IntPtr, avistream> streams = new Dictionary<IntPtr, avistream>();
		private static int lasthandle;

		public static int mmioStringToFOURCC(string sz, int uFlags)
		{
			// MMIO_TOUPPER (0x10) upper-cases; short codes are padded with blanks.
			string code = ((uFlags & 0x10) != 0 ? sz.ToUpperInvariant() : sz).PadRight(4).Substring(0, 4);
			// The first character goes in the low byte, so BinaryWriter's little-endian int puts
			// the characters in file order. "00db" is written as the bytes '0', '0', 'd', 'b'.
			return code[0] | (code[1] << 8) | (code[2] << 16) | (code[3] << 24);
		}

		/// <summary>
		/// Does nothing, because all state lives in the handle tables.
		/// </summary>
		public static void AVIFileInit()
		{
		}

		public static void AVIFileExit()
		{
		}

		/// <summary>
		/// The call only creates files: an existing file is truncated, and any exception from
		/// opening comes back as AVIERR_FILEOPEN. lpHandler is not used.
		/// </summary>
		public static int AVIFileOpen(ref int ppfile, string szFile, int uMode, int lpHandler)
		{
			if ((uMode & OF_CREATE) == 0)
				return AVIERR_UNSUPPORTED;
			avifile f = new avifile();
			try
			{
				f.file = new FileStream(szFile, FileMode.Create, FileAccess.ReadWrite, FileShare.None);
			}
			catch (Exception)
			{
				return AVIERR_FILEOPEN;
			}
			lock (files)
			{
				ppfile = ++lasthandle;
				files[ppfile] = f;
			}
			return AVIERR_OK;
		}

		public static int AVIFileCreateStream(int pfile, out IntPtr ppavi, ref AVISTREAMINFO psi)
		{
			ppavi = IntPtr.Zero;
			avifile f;
			lock (files)
				if (!files.TryGetValue(pfile, out f))
					return AVIERR_BADHANDLE;
			// The header is laid out when the first chunk is written.
			if (f.movi >= 0)
				return AVIERR_UNSUPPORTED;
			// Streams are numbered 0, 1, ... in the order they are created.
			avistream s = new avistream { file = f, number = f.streams.Count, info = psi };
			f.streams.Add(s);
			ppavi = newstreamhandle(s);
			return AVIERR_OK;
		}

		/// <summary>
		/// No new stream is made. The result is a second handle to the same stream, so writes
		/// through either handle land in the same chunks, and releasing the source handle leaves
		/// this one working. A nonzero fccHandler replaces the header's handler, and dwQuality is
		/// always copied.
		/// </summary>
		public static int AVIMakeCompressedStream(out IntPtr ppsCompressed, IntPtr ppsSource, ref AVICOMPRESSOPTIONS lpOptions, int pclsidHandler)
		{
			ppsCompressed = IntPtr.Zero;
			avistream s = findstream(ppsSource);
			if (s == null)
				return AVIERR_BADHANDLE;
			if (s.info.fccType != streamtypeVIDEO)
				return AVIERR_UNSUPPORTED;
			if (lpOptions.fccHandler != 0)
				s.info.fccHandler = (int)lpOptions.fccHandler;
			s.info.dwQuality = (int)lpOptions.dwQuality;
			ppsCompressed = newstreamhandle(s);
			return AVIERR_OK;
		}

		/// <summary>
		/// lPos is not used, and the format holds for the whole stream.
		/// </summary>
		public static int AVIStreamSetFormat(IntPtr pavi, int lPos, ref BITMAPINFOHEADER lpFormat, int cbFormat)
		{
			return setformat(pavi, lpFormat, cbFormat);
		}

		public static int AVIStreamSetFormat(IntPtr pavi, int lPos, ref PCMWAVEFORMAT lpFormat, int cbFormat)
		{
			return setformat(pavi, lpFormat, cbFormat);
		}

		/// <summary>
		/// Copies cbBuffer bytes out of unmanaged memory into one chunk. lStart, lSamples, dwFlags
		/// and the count arguments are ignored, so every call adds exactly one chunk and one index
		/// entry.
		/// </summary>
		public static int AVIStreamWrite(IntPtr pavi, int lStart, int lSamples, IntPtr lpBuffer, int cbBuffer, int dwFlags, int plSampWritten, int plBytesWritten)
		{
			byte[] data = new byte[cbBuffer];
			Marshal.Copy(lpBuffer, data, 0, cbBuffer);
			return writechunk(pavi, data, cbBuffer);
		}

		/// <summary>
		/// cbBuffer must not exceed lpBuffer.Length. Only that many bytes go into the chunk.
		/// </summary>
		public static int AVIStreamWrite(IntPtr pavi, int lStart, int lSamples, byte[] lpBuffer, int cbBuffer, int dwFlags, int plSampWritten, int plBytesWritten)
		{
			return writechunk(pavi, lpBuffer, cbBuffer);
		}

		/// <summary>
		/// Drops only this handle. The stream stays in its file and still appears in the header at
		/// AVIFileRelease. Every call returns 0.
		/// </summary>
		public static int AVIStreamRelease(IntPtr pavi)
		{
			lock (files)
				streams.Remove(pavi);
			return 0;
		}

		/// <summary>Writes the index and the final header, and closes the file.</summary>
		public static int AVIFileRelease(int pfile)
		{
			avifile f;
			lock (files)
			{
				// An unknown or already released handle returns 0 and touches no file.
				if (!files.TryGetValue(pfile, out f))
					return 0;
				files.Remove(pfile);
			}
			int result = AVIERR_OK;
			try
			{
				// A file with no chunks still gets a header and an empty movi list here, before
				// idx1.
				if (f.movi < 0)
					startmovi(f);
				// moviend is taken before idx1 is appended, so the movi LIST size excludes the
				// index.
				long moviend = f.file.Length;
				f.file.Seek(moviend, SeekOrigin.Begin);
				BinaryWriter w = new BinaryWriter(f.file);
				w.Write(mmioStringToFOURCC("idx1", 0));
				w.Write((int)f.index.Length);
				f.index.WriteTo(f.file);
				// The new header is the same size as the placeholder, because hdrl depends only on
				// stream count and format lengths, and these are frozen once movi starts. It
				// therefore overwrites exactly the reserved bytes.
				f.file.Seek(0, SeekOrigin.Begin);
				writeheader(f, w, f.file.Length, moviend);
				w.Flush();
			}
			catch (IOException)
			{
				// The file is closed on the next line in this case too.
				result = AVIERR_FILEWRITE;
			}
			f.file.Close();
			return result;
		}

		/// <summary>
		/// The handle is a counter value wrapped in an IntPtr, not an address.
		/// </summary>
		private static IntPtr newstreamhandle(avistream s)
		{
			lock (files)
			{
				IntPtr handle = new IntPtr(++lasthandle);
				streams[handle] = s;
				return handle;
			}
		}

		private static avistream findstream(IntPtr pavi)
		{
			avistream s;
			lock (files)
				return streams.TryGetValue(pavi, out s) ? s : null;
		}

		/// <summary>
		/// Marshals the struct to unmanaged memory and keeps its first size bytes. A negative size,
		/// a size larger than the struct, or a call after the first chunk gives AVIERR_BADFORMAT.
		/// For example, cbFormat 40 on a BITMAPINFOHEADER keeps all of it.
		/// </summary>
		private static int setformat<T>(IntPtr pavi, T format, int size) where T : struct
		{
			avistream s = findstream(pavi);
			if (s == null)
				return AVIERR_BADHANDLE;
			if (s.file.movi >= 0 || size < 0 || size > Marshal.SizeOf(typeof(T)))
				return AVIERR_BADFORMAT;
			IntPtr p = Marshal.AllocHGlobal(Marshal.SizeOf(typeof(T)));
			try
			{
				Marshal.StructureToPtr(format, p, false);
				s.format = new byte[size];
				Marshal.Copy(p, s.format, 0, size);
			}
			finally
			{
				Marshal.FreeHGlobal(p);
			}
			return AVIERR_OK;
		}

		/// <summary>Appends one chunk (##db for video frames, ##wb for audio) and its index entry.</summary>
		private static int writechunk(IntPtr pavi, byte[] data, int size)
		{
			avistream s = findstream(pavi);
			if (s == null)
				return AVIERR_BADHANDLE;
			avifile f = s.file;
			try
			{
				// Any stream's first chunk fixes the header layout for the whole file.
				if (f.movi < 0)
					startmovi(f);
				// Stream 0 of video gives "00db" and stream 1 of audio gives "01wb". Every
				// non-video stream takes "wb".
				int id = mmioStringToFOURCC(s.number.ToString("00") + (s.info.fccType == streamtypeVIDEO ? "db" : "wb"), 0);
				// Chunks always go at the end of the file, so position is where this chunk's id
				// starts.
				long position = f.file.Length;
				f.file.Seek(position, SeekOrigin.Begin);
				BinaryWriter w = new BinaryWriter(f.file);
				w.Write(id);
				w.Write(size);
				w.Write(data, 0, size);
				// RIFF chunks are word aligned. An odd size gets a pad byte that neither the size
				// field nor bytes counts.
				if ((size & 1) != 0)
					w.Write((byte)0);
				w.Flush();

				// Uncompressed frames and PCM blocks are all key frames. Offsets count from "movi".
				BinaryWriter x = new BinaryWriter(f.index);
				x.Write(id);
				x.Write(AVIIF_KEYFRAME);
				// If movi is at 2044, the first chunk at 2048 gets offset 4.
				x.Write((int)(position - f.movi));
				x.Write(size);
			}
			catch (IOException)
			{
				return AVIERR_FILEWRITE;
			}
			// The totals only count writes that succeeded.
			s.chunks++;
			s.bytes += size;
			s.maxchunk = Math.Max(s.maxchunk, size);
			return AVIERR_OK;
		}

		/// <summary>Reserves the header (its size is fixed by the streams and formats) and opens LIST movi.</summary>
		private static void startmovi(avifile f)
		{
			BinaryWriter w = new BinaryWriter(f.file);
			// Zero lengths are placeholders, but the layout and size are already final.
			writeheader(f, w, 0, 0);
			w.Flush();
			// The position is just past the "movi" FOURCC, so minus 4 is its start.
			f.movi = f.file.Position - 4;
		}

		private static void writeheader(avifile f, BinaryWriter w, long filelength, long moviend)
		{
			avistream video = f.streams.Find(s => s.info.fccType == streamtypeVIDEO);
			// This counts "hdrl" (4) plus avih (8+56). Each stream adds LIST and "strl" (12), strh
			// (8+56), and strf (8 plus the format padded to even). For one video stream with a
			// 40-byte format this gives 68+12+64+48 = 192.
			int hdrl = 4 + 8 + 56;
			long bytespersecond = 0;
			int maxchunk = 0;
			foreach (avistream s in f.streams)
			{
				hdrl += 12 + 8 + 56 + 8 + ((s.format.Length + 1) & ~1);
				if (s.info.dwScale > 0)
					bytespersecond += (long)(s.info.dwSampleSize > 0 ? s.info.dwSampleSize : s.maxchunk) * s.info.dwRate / s.info.dwScale;
				maxchunk = Math.Max(maxchunk, s.maxchunk);
			}

			w.Write(mmioStringToFOURCC("RIFF", 0));
			// The size excludes "RIFF" and the size field itself. The placeholder pass writes 0.
			w.Write((int)Math.Max(0, filelength - 8));
			w.Write(mmioStringToFOURCC("AVI ", 0));
			w.Write(mmioStringToFOURCC("LIST", 0));
			w.Write(hdrl);
			w.Write(mmioStringToFOURCC("hdrl", 0));
			w.Write(mmioStringToFOURCC("avih", 0));
			w.Write(56);
			// Gives microseconds per frame, so dwScale 1 with dwRate 25 gives 40000. It is 0
			// without a video stream or with a zero rate.
			w.Write(video != null && video.info.dwRate > 0 ? (int)Math.Round(1000000.0 * video.info.dwScale / video.info.dwRate) : 0);
			w.Write((int)Math.Min(int.MaxValue, bytespersecond));
			w.Write(0);
			w.Write(AVIF_HASINDEX);
			// The total frame count is the number of video chunks written.
			w.Write(video != null ? video.chunks : 0);
			w.Write(0);
			w.Write(f.streams.Count);
			w.Write(maxchunk);
			w.Write(video != null ? (int)(video.info.rcFrame.right - video.info.rcFrame.left) : 0);
			w.Write(video != null ? (int)(video.info.rcFrame.bottom - video.info.rcFrame.top) : 0);
			// Ten ints have been written so far (40 bytes), and 16 reserved bytes complete the
			// 56-byte avih.
			w.Write(new byte[16]);

			foreach (avistream s in f.streams)
			{
				AVISTREAMINFO i = s.info;
				w.Write(mmioStringToFOURCC("LIST", 0));
				w.Write(4 + 8 + 56 + 8 + ((s.format.Length + 1) & ~1));
				w.Write(mmioStringToFOURCC("strl", 0));
				w.Write(mmioStringToFOURCC("strh", 0));
				w.Write(56);
				w.Write(i.fccType);
				w.Write(i.fccHandler);
				w.Write(i.dwFlags);
				w.Write(i.wPriority);
				w.Write(i.wLanguage);
				w.Write(i.dwInitialFrames);
				w.Write(i.dwScale);
				w.Write(i.dwRate);
				w.Write(i.dwStart);
				// With a fixed sample size the length is bytes/size, so 16000 bytes of 2-byte
				// samples gives 8000. Otherwise it is one per chunk.
				w.Write(i.dwSampleSize > 0 ? (int)(s.bytes / i.dwSampleSize) : s.chunks);
				w.Write(s.maxchunk);
				w.Write(i.dwQuality);
				w.Write(i.dwSampleSize);
				// Four shorts bring strh from 48 bytes to its 56.
				w.Write((short)i.rcFrame.left);
				w.Write((short)i.rcFrame.top);
				w.Write((short)i.rcFrame.right);
				w.Write((short)i.rcFrame.bottom);
				w.Write(mmioStringToFOURCC("strf", 0));
				// The size field holds the unpadded length. The pad byte after an odd length is
				// counted only in the LIST sizes.
				w.Write(s.format.Length);
				w.Write(s.format);
				if ((s.format.Length & 1) != 0)
					w.Write((byte)0);
			}

			w.Write(mmioStringToFOURCC("LIST", 0));
			// In the placeholder pass moviend is 0 and movi is -1, so the value is clamped to 4,
			// the size of "movi" alone.
			w.Write((int)Math.Max(4, moviend - f.movi));
			w.Write(mmioStringToFOURCC("movi", 0));
		}
	}
}
