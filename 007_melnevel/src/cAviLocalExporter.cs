/*
 * Turns a recorded range of samples from a paired media file and index file into an AVI file, with
 * audio either inside the AVI or in a separate WAV file. PreloadExport opens both files and
 * decodes the first video sample to fix the frame size, pixel format and bit depth. It can also
 * read a first audio sample to fix the audio subtype and sample rate. Export must follow a
 * successful preload: it builds the AVI file and its streams, then starts a worker thread that
 * walks the index, decodes, decorates and writes frames at a fixed rate, interleaving audio as it
 * is met. The worker reports through the Progress and Exported events, and Close stops a running
 * worker through breakhandle and waits on exitthreadhandle before closing the decoders.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using System.Threading;
using solrenoron;
using atsdecode;
using atsaudio;

namespace melnevel
{
	public class cAviLocalExporter
	{
		/// <summary>
		/// The input path is a base name, and these suffixes are appended to it. The index file
		/// holds one 8-byte entry per sample, read with BitConverter, giving the byte offset of
		/// that sample in the media file; entry i sits at byte i * 8.
		/// </summary>
		private const string MEDIAEXTENSION = ".dat";
		private const string INDEXEXTENSION = ".dax";
		/// <summary>
		/// Passed as the second argument to audiowavedecoder.OpenCodecs when the decoder is opened
		/// for the PCM and G711 subtypes.
		/// </summary>
		private const int UNSYNCAUDIOSAMPLEDATASIZE = 240;

		/// <summary>
		/// Backing delegates for the events; both are invoked from the worker thread, so handlers
		/// run on that thread, not on the caller of Export.
		/// </summary>
		private cAvi.NumericEventHandler exported;
		private cAvi.NumericEventHandler progress;

		/// <summary>
		/// Raised once per export with the worker's result: 0 when the range was fully written, -1
		/// when Close stopped it, -2 on any read, decode or AVI write failure.
		/// </summary>
		public event cAvi.NumericEventHandler Exported
		{
			add	{lock (this) {exported = (cAvi.NumericEventHandler)Delegate.Combine(exported, value);}}
			remove {lock (this) {exported = (cAvi.NumericEventHandler)Delegate.Remove(exported, value);}}
		}

		/// <summary>
		/// Carries a percentage from 0 to 100, raised only when the rounded value rises above the
		/// last one sent.
		/// </summary>
		public event cAvi.NumericEventHandler Progress
		{
			add	{lock (this) {progress = (cAvi.NumericEventHandler)Delegate.Combine(progress, value);}}
			remove {lock (this) {progress = (cAvi.NumericEventHandler)Delegate.Remove(progress, value);}}
		}

		string videooutput;
		/// <summary>
		/// Output path with its extension replaced by "wav"; the WAV file is written only in audio
		/// mode 2.
		/// </summary>
		string audiooutput;
		FileStream mediastream;
		FileStream indexstream;
		FileStream audiostream;
		/// <summary>
		/// The first* fields are fixed by PreloadExport from the first video and audio samples.
		/// Every later frame must match them, and the audio stream and WAV header are built from
		/// them.
		/// </summary>
		int firstwidth;
		int firstheight;
		int firstframesize;
		short firstbitsperpixel;
		PixelFormat firstformat;
		AudioSubTypeEnum firstaudiosubtype;
		/// <summary>
		/// Set only when PreloadExport reads an audio sample; while it is 0, no audio stream is
		/// created and audio samples are passed over.
		/// </summary>
		int firstaudiosamplerate;
		/// <summary>
		/// Reused: filled for the video stream and then again for the audio stream.
		/// </summary>
		cAvi.AVISTREAMINFO aviinfo;
		IntPtr streamhandle = IntPtr.Zero;
		IntPtr compressedstreamhandle = IntPtr.Zero;
		/// <summary>
		/// Stays IntPtr.Zero unless an audio stream was created, which closeavifile checks before
		/// releasing it.
		/// </summary>
		IntPtr audiostreamhandle = IntPtr.Zero;
		/// <summary>
		/// Position of the next frame in the compressed video stream; it advances only when a frame
		/// is really written.
		/// </summary>
		int framecounter;
		int avifile;
		int firstvideoindex;
		int firstaudioindex;
		/// <summary>
		/// The index range is inclusive; the worker runs while currentindex &lt;= lastindex.
		/// </summary>
		int lastindex;
		/// <summary>
		/// Set by Close to ask the worker to stop; the worker polls it before reading each index
		/// entry.
		/// </summary>
		ManualResetEvent breakhandle = new ManualResetEvent(false);
		/// <summary>
		/// Set by the worker as its very last step, after Exported has been raised, so Close can
		/// block on it.
		/// </summary>
		ManualResetEvent exitthreadhandle = new ManualResetEvent(false);
		/// <summary>
		/// exportrunning is true from Export until the worker ends; exportstarted stays true once a
		/// worker was started, so Close knows the decoders exist; preloadflag is true between a
		/// successful preload and Export, while the files and decoders are open.
		/// </summary>
		bool exportrunning = false;
		bool exportstarted = false;
		bool preloadflag = false;
		/// <summary>
		/// 1 writes audio into the AVI, 2 writes it to the WAV file; any value above 0 creates the
		/// audio decoders.
		/// </summary>
		int includeaudio;
		/// <summary>
		/// WAV file state in mode 2: 0 not yet created, 1 created, -1 creation failed, so later
		/// audio is skipped without retrying.
		/// </summary>
		int audiocode;
		/// <summary>
		/// File position of the WAV data-size field, patched by closeavifile.
		/// </summary>
		int audiodataoffset;
		/// <summary>
		/// Number of audio blocks written, silent filler blocks included; it gives both the AVI
		/// sample position and the WAV data size.
		/// </summary>
		int audioframecounterex;
		/// <summary>
		/// Bytes per decoded audio block, fixed by the first block decoded (0 until then). Later
		/// blocks of another length are not written, so all blocks share one duration.
		/// </summary>
		int audiopcmdatasize;
		/// <summary>
		/// includedate is -1 for no timestamp, otherwise a corner code read by renderdatetime.
		/// datex and datey cache the text position after the first frame and are reset to -1 by
		/// Export.
		/// </summary>
		int includedate;
		Color datecolor;
		int datesize;
		int datex;
		int datey;
		/// <summary>
		/// Rectangles given as fractions of the frame width and height, blacked out on every
		/// decoded frame.
		/// </summary>
		RectangleF[] masks = null;
		/// <summary>
		/// Duration of one output frame in 100-nanosecond ticks, the unit of the sample timestamps.
		/// </summary>
		double frameratelag;
		cMPEGDecoder mpeg4decoder;
		cMPEGDecoder h264decoder;
		CAudioPlayer audiowavedecoder;
		cDSOUNDDecoder audiodsounddecoder;

		/// <summary>
		/// Returns 0 on success and -1 on any failure, closing whatever it opened before returning.
		/// bitmapinfo is assigned only on success. bitmapimage and bitmapstream are assigned before
		/// the audio sample is checked, so they already hold the decoded frame when the audio part
		/// fails.
		/// </summary>
		public int PreloadExport(string input, int firstvideoindex, int firstaudioindex, int lastindex, ref cAvi.BITMAPINFO bitmapinfo, ref Bitmap bitmapimage, ref MemoryStream bitmapstream)
		{
			int result;
			byte[] readbuffer;
			long rawoffset;
			byte[] headerbuffer;
			cSample srcsample;
			byte[] sampleraw;
			cAvi.BITMAPINFOHEADER bitmapinfoheader;
			cAvi.BITMAPINFO bitmapinf;
			MemoryStream decodestreamex = null;
			Bitmap decodedbmp = null;
			int dummy1 = 0;
			int dummy2 = 0;

			readbuffer = new byte[8];
			headerbuffer = new byte[cSample.HEADERSIZE];

			bitmapinfoheader = new cAvi.BITMAPINFOHEADER();
			bitmapinf = new cAvi.BITMAPINFO();

			// A second preload before Export is refused, so the open streams are not replaced.
			if (preloadflag == true)
				return -1;

			if (File.Exists(input + MEDIAEXTENSION) == false)
				return -1;
			if (File.Exists(input + INDEXEXTENSION) == false)
				return -1;

			try
			{mediastream = new FileStream(input + MEDIAEXTENSION, FileMode.Open, FileAccess.Read, FileShare.Read);}
			catch (Exception)
			{return -1;}

			try
			{indexstream = new FileStream(input + INDEXEXTENSION, FileMode.Open, FileAccess.Read, FileShare.Read);}
			catch (Exception)
			{safefileclose(mediastream); return -1;}

			this.firstvideoindex = firstvideoindex;
			this.firstaudioindex = firstaudioindex;
			this.lastindex = lastindex;

			try
			{
				// Index entry offset, for example index 10 is read from byte 80.
				indexstream.Seek(firstvideoindex * 8, SeekOrigin.Begin);
				result = indexstream.Read(readbuffer, 0, 8);
			}
			catch (Exception)
			{result = 0;}
			if (result < 8)
			{safefileclose(mediastream); safefileclose(indexstream); return -1;}

			rawoffset = BitConverter.ToInt64(readbuffer, 0);
			try
			{
				mediastream.Seek(rawoffset, SeekOrigin.Begin);
				result = mediastream.Read(headerbuffer, 0, cSample.HEADERSIZE);
			}
			catch (Exception)
			{result = 0;}
			if (result < cSample.HEADERSIZE)
			{safefileclose(mediastream); safefileclose(indexstream); return -1;}

			srcsample = cSample.FromHeader(headerbuffer, true, 1);
			if (srcsample == null)
			{safefileclose(mediastream); safefileclose(indexstream); return -1;}

			// The body is read into samplebuffer after the header bytes, so specialdatasize counts
			// the header as well as the body.
			try
			{result = mediastream.Read(srcsample.samplebuffer, cSample.HEADERSIZE, srcsample.specialdatasize - cSample.HEADERSIZE);}
			catch (Exception)
			{result = 0;}
			if (result < srcsample.specialdatasize - cSample.HEADERSIZE)
			{safefileclose(mediastream); safefileclose(indexstream); return -1;}

			// The first entry must be an unencrypted video key frame, so it can be decoded on its
			// own and fix the frame geometry.
			if (srcsample.mediatype != (short)MediaTypeEnum.VIDEOTYPE)
			{safefileclose(mediastream); safefileclose(indexstream); return -1;}
			if (cCommon.IsKeyFrame((VideoSubTypeEnum)srcsample.mediasubtype) == false)
			{safefileclose(mediastream); safefileclose(indexstream); return -1;}
			if (srcsample.isencrypted == true)
			{safefileclose(mediastream); safefileclose(indexstream); return -1;}

			// Both decoders are created whatever the first subtype is, because the worker may meet
			// either range and Close closes both.
			mpeg4decoder = new cMPEGDecoder((int)VideoTypeEnum.MPEG2);
			h264decoder = new cMPEGDecoder((int)VideoTypeEnum.H264);

			sampleraw = null;
			// MJPEG bodies are used as they stand; the MPEG4 and H264 subtype ranges are first
			// decoded into bytes that Bitmap can load. Any other subtype leaves sampleraw null and
			// fails the preload.
			if (srcsample.mediasubtype == (short)VideoSubTypeEnum.MSMJPEG)
				sampleraw = srcsample.samplebuffer;
			else if (srcsample.mediasubtype >= (short)VideoSubTypeEnum.MPEG4CIF && srcsample.mediasubtype <= (short)VideoSubTypeEnum.MPEG4VGA)
				sampleraw = mpeg4decoder.DecodeMPEGSample(cSample.HEADERSIZE, srcsample.mediasubtype, srcsample.flags, srcsample.samplebuffer, srcsample.specialdatasize, 0, ref dummy1, ref dummy2);
			else if (srcsample.mediasubtype >= (short)VideoSubTypeEnum.H264CIF && srcsample.mediasubtype <= (short)VideoSubTypeEnum.H264VGA)
				sampleraw = h264decoder.DecodeMPEGSample(cSample.HEADERSIZE, srcsample.mediasubtype, srcsample.flags, srcsample.samplebuffer, srcsample.specialdatasize, 0, ref dummy1, ref dummy2);
			if (sampleraw == null)
			{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}

			// For MJPEG the stream skips the sample header inside the buffer, while decoder output
			// is used from its start.
			if (srcsample.mediasubtype == (short)VideoSubTypeEnum.MSMJPEG)
				decodestreamex = new MemoryStream(sampleraw, cSample.HEADERSIZE, srcsample.specialdatasize - cSample.HEADERSIZE);
			else
				decodestreamex = new MemoryStream(sampleraw);

			try
			{decodedbmp = new Bitmap(decodestreamex);}
			catch (Exception)
			{safefileclose(mediastream); safefileclose(indexstream); decodestreamex.Close(); mpeg4decoder.Close(); h264decoder.Close(); return -1;}
			firstwidth = decodedbmp.Width;
			firstheight = decodedbmp.Height;
			firstformat = decodedbmp.PixelFormat;
			firstframesize = 0;
			// Only five pixel formats are accepted. 8bpp indexed frames are redrawn as 24-bit RGB
			// so that the AVI frames have one direct-colour format, and firstformat then records
			// the converted format that later frames must match.
			switch (decodedbmp.PixelFormat)
			{
				case PixelFormat.Format8bppIndexed:
					Bitmap newbmp24 = convert8bppbitmap(decodedbmp);
					decodedbmp.Dispose();
					decodedbmp = newbmp24;
					firstformat = decodedbmp.PixelFormat;
					firstbitsperpixel = 24;
					break;
				case PixelFormat.Format24bppRgb:
					firstbitsperpixel = 24;
					break;
				case PixelFormat.Format32bppArgb:
					firstbitsperpixel = 32;
					break;
				case PixelFormat.Format32bppPArgb:
					firstbitsperpixel = 32;
					break;
				case PixelFormat.Format32bppRgb:
					firstbitsperpixel = 32;
					break;
				default:
					safefileclose(mediastream); safefileclose(indexstream); decodedbmp.Dispose(); decodestreamex.Close(); mpeg4decoder.Close(); h264decoder.Close();
					return -1;
			}
			// A positive biHeight describes bottom-up rows in a BITMAPINFOHEADER, which is why the
			// worker flips each frame vertically before writing it.
			bitmapinfoheader.biSize = Marshal.SizeOf(bitmapinfoheader);
			bitmapinfoheader.biWidth = firstwidth;
			bitmapinfoheader.biHeight = firstheight;
			bitmapinfoheader.biPlanes = 1;
			bitmapinfoheader.biBitCount = firstbitsperpixel;
			bitmapinf.bmiHeader = bitmapinfoheader;

			bitmapimage = decodedbmp;
			bitmapstream = decodestreamex;

			// An audio index of -1 means the export has no audio source.
			if (firstaudioindex > -1)
			{
				try
				{
					indexstream.Seek(firstaudioindex * 8, SeekOrigin.Begin);
					result = indexstream.Read(readbuffer, 0, 8);
				}
				catch (Exception)
				{result = 0;}
				if (result < 8)
				{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}

				rawoffset = BitConverter.ToInt64(readbuffer, 0);
				try
				{
					mediastream.Seek(rawoffset, SeekOrigin.Begin);
					result = mediastream.Read(headerbuffer, 0, cSample.HEADERSIZE);
				}
				catch (Exception)
				{result = 0;}
				if (result < cSample.HEADERSIZE)
				{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}

				srcsample = cSample.FromHeader(headerbuffer, true, 1);
				if (srcsample == null)
				{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}
				if (srcsample.isencrypted == true)
				{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}

				try
				{result = mediastream.Read(srcsample.samplebuffer, cSample.HEADERSIZE, srcsample.specialdatasize - cSample.HEADERSIZE);}
				catch (Exception)
				{result = 0;}
				if (result < srcsample.specialdatasize - cSample.HEADERSIZE)
				{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}

				if (srcsample.mediatype != (short)MediaTypeEnum.AUDIOTYPE)
				{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}

				firstaudiosubtype = (AudioSubTypeEnum)srcsample.mediasubtype;
				// Maps the subtype to its sample rate, for example G711U_16000 gives 16000; a
				// subtype outside these lists fails the whole preload.
				switch (firstaudiosubtype)
				{
					case AudioSubTypeEnum.PCM8000:
					case AudioSubTypeEnum.G711PA_8000:
					case AudioSubTypeEnum.G711U_8000:
					case AudioSubTypeEnum.ADPCM8000:
					case AudioSubTypeEnum.G721_8000:
					case AudioSubTypeEnum.GSM610_8000_1:
					case AudioSubTypeEnum.IMA8000:
					case AudioSubTypeEnum.MACE8000:
					case AudioSubTypeEnum.MACE8000_6:
					case AudioSubTypeEnum.MACE8000_3:
					case AudioSubTypeEnum.MSADPCM_8000:
					case AudioSubTypeEnum.AAC8000:
					case AudioSubTypeEnum.OPUS8000:
						firstaudiosamplerate = 8000;
						break;
					case AudioSubTypeEnum.PCM16000:
					case AudioSubTypeEnum.G711PA_16000:
					case AudioSubTypeEnum.G711U_16000:
					case AudioSubTypeEnum.FN1016000:
					case AudioSubTypeEnum.MP316000:
					case AudioSubTypeEnum.AllJoyn16000:
						firstaudiosamplerate = 16000;
						break;
					case AudioSubTypeEnum.PCM32000:
					case AudioSubTypeEnum.G711PA_32000:
					case AudioSubTypeEnum.G711U_32000:
					case AudioSubTypeEnum.MPEG232000:
					case AudioSubTypeEnum.MP332000:
					case AudioSubTypeEnum.AAC32000:
						firstaudiosamplerate = 32000;
						break;
					default:
						safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close();
						return -1;
				}
			}

			bitmapinfo = bitmapinf;

			preloadflag = true;
			return 0;
		}

		/// <summary>
		/// Consumes the preload and returns 0 as soon as the worker thread starts; the export
		/// result arrives later through Exported. Any setup failure returns -1 after closing the
		/// preloaded files and decoders.
		/// </summary>
		public int Export(uint fcchandler, int quality, int framerate, string output, int includeaudio, int includedate, Color datecolor, int datesize, RectangleF[] masks)
		{
			if (preloadflag == false)
				return -1;
			preloadflag = false;

			videooutput = output;
			// For example "clip.avi" gives "clip.wav"; a path with no dot gives just "wav", since
			// LastIndexOf returns -1.
			audiooutput = output.Substring(0, output.LastIndexOf(".") + 1) + "wav";
			// Earlier outputs are removed; the WAV file is created later with OpenOrCreate, which
			// does not truncate, so it relies on this deletion.
			safefiledelete(videooutput);
			safefiledelete(audiooutput);

			// For example 25 frames per second gives 400000 ticks per frame.
			frameratelag = 10000000.0 / framerate;

			int result;
			// Each create step releases what it and the earlier steps built when it fails, so only
			// the preload resources are closed here.
			result = createavifile(output);
			if (result != 0)
			{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}

			result = createvideostream(framerate, firstwidth, firstheight);
			if (result != 0)
			{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}

			result = createcompression(fcchandler, quality);
			if (result != 0)
			{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close(); return -1;}

			if (includeaudio > 0)
			{
				audiowavedecoder = new CAudioPlayerClass();
				audiodsounddecoder = new cDSOUNDDecoder();
			}

			// An audio stream goes into the AVI only in mode 1 and only when the preload found an
			// audio sample rate.
			if (includeaudio == 1 && firstaudiosamplerate > 0)
			{
				result = createaudiostream();
				if (result != 0)
				{
					safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close();
					audiowavedecoder.CloseCodecs();
					audiodsounddecoder.Close();
					return -1;
				}
			}

			this.includeaudio = includeaudio;
			audiocode = 0;
			this.includedate = includedate;
			this.datecolor = datecolor;
			this.datesize = datesize;
			this.masks = masks;
			// Per-export counters are reset so the instance can be preloaded and exported again.
			framecounter = 0;
			audioframecounterex = 0;
			datex = -1;
			datey = -1;
			breakhandle.Reset();
			exitthreadhandle.Reset();
			exportrunning = true;
			exportstarted = true;
			Thread exporterthread = new Thread(new ThreadStart(exporterthreadwork));
			exporterthread.Start();
			return 0;
		}

		/// <summary>
		/// Closes preloaded resources that no export consumed, then stops a running worker and
		/// waits for it to finish, and only then closes the decoders it was using. Always returns
		/// 0.
		/// </summary>
		public int Close()
		{
			if (preloadflag == true)
			{safefileclose(mediastream); safefileclose(indexstream); mpeg4decoder.Close(); h264decoder.Close();}

			if (exportrunning == true)
			{
				breakhandle.Set();
				// Blocks until the worker has closed its files and raised Exported.
				exitthreadhandle.WaitOne();
			}
			if (exportstarted == true)
			{
				if (audiowavedecoder != null)
					audiowavedecoder.CloseCodecs();
				if (audiodsounddecoder != null)
					audiodsounddecoder.Close();
				mpeg4decoder.Close();
				h264decoder.Close();
			}

			return 0;
		}

		/// <summary>
		/// Exceptions from Close are swallowed, including the NullReferenceException from a null
		/// stream.
		/// </summary>
		private void safefileclose(FileStream filestream)
		{
			try
			{filestream.Close();}
			catch (Exception)
			{}
		}

		/// <summary>
		/// Deletion failures are ignored; the existing file then stays in place.
		/// </summary>
		private void safefiledelete(string path)
		{
			if (File.Exists(path) == true)
			{
				try
				{File.Delete(path);}
				catch (Exception)
				{}
			}
		}

		/// <summary>
		/// Each pass of the outer loop writes one AVI frame, and frametime is the output clock,
		/// advanced by frameratelag per frame. When frametime has reached the pending video sample,
		/// its body is decoded, and the inner loop reads ahead, writing audio and skipping video
		/// samples that fall before frametime, until it finds the next pending video sample. When
		/// frametime is still short of the pending sample, the previous bitmap is written again.
		/// For example at 400000 ticks per frame, samples at 0, 200000 and 900000 fill frames 0 and
		/// 1 from the first two, repeat the second sample in frame 2, and use the third from frame
		/// 3.
		/// </summary>
		private void exporterthreadwork()
		{
			int result, exportresult;
			int temp;
			int temp2;
			byte[] readbuffer;
			long position;
			int progress;
			int oldprogress = -1;
			long absolutetimestamp;
			long relativetimestamp;
			byte[] headerbuffer;
			cSample sample = null;
			long absolutetime;
			long relativetime;
			long firsttimestamp;
			double frametime;
			byte[] audiopcmdata;
			byte[] audioblock;
			byte[] videobody;
			byte[] videoraw;
			MemoryStream decodestreamex;
			Bitmap decodedbmp;
			long tempspan;
			long fillerframecount;
			bool breakdetected;
			bool skipsample;
			int currentindex;
			int dummy1 = 0;
			int dummy2 = 0;
			cAvi.NumericEventArgs args = new cAvi.NumericEventArgs();

			readbuffer = new byte[8];
			headerbuffer = new byte[cSample.HEADERSIZE];
			oldprogress = -1;
			progress = 0;
			audioblock = null;
			decodestreamex = null;
			decodedbmp = null;
			exportresult = 0;
			currentindex = firstvideoindex;

			try
			{
				// The first video entry is read again so that its body follows the header in the
				// media stream.
				indexstream.Seek(currentindex * 8, SeekOrigin.Begin);
				result = indexstream.Read(readbuffer, 0, 8);
			}
			catch (Exception)
			{result = 0;}
			if (result < 8)
				exportresult = -2;

			if (exportresult == 0)
			{
				position = BitConverter.ToInt64(readbuffer, 0);
				try
				{
					mediastream.Seek(position, SeekOrigin.Begin);
					result = mediastream.Read(headerbuffer, 0, cSample.HEADERSIZE);
				}
				catch (Exception)
				{result = 0;}
				if (result < cSample.HEADERSIZE)
					exportresult = -2;
			}

			if (exportresult == 0)
			{
				// The false argument differs from the preload's call; the body is then read into a
				// separate videobody buffer.
				sample = cSample.FromHeader(headerbuffer, false, 1);
				if (sample == null)
					exportresult = -2;
				else if (sample.isencrypted == true)
					exportresult = -2;
			}

			if (exportresult == 0)
			{
				absolutetime = sample.absolutetimestamp;
				relativetime = sample.relativetimestamp;
				firsttimestamp = sample.absolutetimestamp;
				absolutetimestamp = 0;
				relativetimestamp = 0;
				frametime = 0.0;
				audiopcmdatasize = 0;
				do
				{
					// The pending sample's body is still unread here, right after its header,
					// because nothing reads the media stream between the inner loop and this
					// point.
					if (frametime >= (absolutetime - firsttimestamp))
					{
						videobody = new byte[sample.specialdatasize - cSample.HEADERSIZE];
						try
						{result = mediastream.Read(videobody, 0, sample.specialdatasize - cSample.HEADERSIZE);}
						catch (Exception)
						{result = 0;}
						if (result < sample.specialdatasize - cSample.HEADERSIZE)
						{exportresult = -2; break;}
						if (decodedbmp != null)
						{decodedbmp.Dispose(); decodedbmp = null;}
						if (decodestreamex != null)
						{decodestreamex.Close(); decodestreamex = null;}
						videoraw = null;
						if (sample.mediasubtype == (short)VideoSubTypeEnum.MSMJPEG)
							videoraw = videobody;
						else if (sample.mediasubtype >= (short)VideoSubTypeEnum.MPEG4CIF && sample.mediasubtype <= (short)VideoSubTypeEnum.MPEG4VGA)
							videoraw = mpeg4decoder.DecodeMPEGSample(0, sample.mediasubtype, sample.flags, videobody, sample.specialdatasize - cSample.HEADERSIZE, 0, ref dummy1, ref dummy2);
						else if (sample.mediasubtype >= (short)VideoSubTypeEnum.H264CIF && sample.mediasubtype <= (short)VideoSubTypeEnum.H264VGA)
							videoraw = h264decoder.DecodeMPEGSample(0, sample.mediasubtype, sample.flags, videobody, sample.specialdatasize - cSample.HEADERSIZE, 0, ref dummy1, ref dummy2);
						if (videoraw == null)
						{exportresult = -2; break;}
						decodestreamex = new MemoryStream(videoraw);
						try 
						{decodedbmp = new Bitmap(decodestreamex);}
						catch (Exception)
						{exportresult = -2; break;}
						if (decodedbmp.PixelFormat == PixelFormat.Format8bppIndexed)
						{
							Bitmap newbmp24 = convert8bppbitmap(decodedbmp);
							decodedbmp.Dispose();
							decodedbmp = newbmp24;
						}

						// The time drawn on the frame is the absolute timestamp, unless the
						// relative timestamp is negative, in which case its negation is used.
						if (relativetime >= 0)
							tempspan = absolutetime;
						else
							tempspan = -relativetime;
						if (masks != null)
							rendermasks(decodedbmp, masks);
						if (includedate > -1)
							renderdatetime(decodedbmp, tempspan, includedate, datecolor);
						// Flips the rows so that the top-down GDI+ bitmap matches the bottom-up
						// layout declared in the stream format.
						decodedbmp.RotateFlip(RotateFlipType.Rotate180FlipX);

						do
						{
							// Zero timeout: only polls whether Close asked to stop.
							breakdetected = breakhandle.WaitOne(0, false);
							if (breakdetected == true)
							{exportresult = -1; break;}

							// The last index entry has already been consumed. Pushing currentindex
							// past lastindex makes the outer loop finish once the current bitmap
							// is written.
							if (currentindex >= lastindex)
							{
								currentindex++;
								exportresult = 0;
								break;
							}

							// Entries are read in order, because the index stream stays positioned
							// after the previous entry.
							try
							{result = indexstream.Read(readbuffer, 0, 8);}
							catch (Exception)
							{result = 0;}
							if (result < 8)
							{exportresult = -2; break;}

							position = BitConverter.ToInt64(readbuffer, 0);
							try
							{
								mediastream.Seek(position, SeekOrigin.Begin);
								result = mediastream.Read(headerbuffer, 0, cSample.HEADERSIZE);
							}
							catch (Exception)
							{result = 0;}
							if (result < cSample.HEADERSIZE)
							{exportresult = -2; break;}

							sample = cSample.FromHeader(headerbuffer, false, 1);
							if (sample == null)
							{exportresult = -2; break;}
							if (sample.isencrypted == true)
							{exportresult = -2; break;}
							absolutetimestamp = sample.absolutetimestamp;
							relativetimestamp = sample.relativetimestamp;
							// Only audio of the same subtype as the first audio sample is used.
							// Other audio samples are passed over, and the loop continues past
							// them anyway, because the loop condition keeps going for any audio
							// sample.
							if (sample.mediatype == (short)MediaTypeEnum.AUDIOTYPE && sample.mediasubtype == (short)firstaudiosubtype && firstaudiosamplerate > 0)
							{
								if (includeaudio == 1)
								{
									// Sized for header plus body; the body goes after the header
									// slot, and the header is copied in before decoding so the
									// decoders get the whole sample.
									audiopcmdata = new byte[sample.specialdatasize];
									try
									{result = mediastream.Read(audiopcmdata, cSample.HEADERSIZE, sample.specialdatasize - cSample.HEADERSIZE);}
									catch (Exception)
									{result = 0;}
									if (result < sample.specialdatasize - cSample.HEADERSIZE)
										exportresult = -2;
									else
									{
										if (audiopcmdatasize > 0)
										{
											// Gap filling for audio. The difference between the
											// sample time and the audio already written, divided
											// by one block's duration, gives the number of silent
											// blocks to insert. A block's duration in ms is
											// bytes/2 divided by the samples per millisecond, for
											// 16-bit samples. For example, at 8 kHz 480 bytes gives 240
											// samples, or 30 ms, which is 300000 ticks.
											tempspan = absolutetimestamp - firsttimestamp - (long)audioframecounterex * (long)(audiopcmdatasize / 2 / (firstaudiosamplerate / 1000)) * 10000L;
											fillerframecount = tempspan / ((long)(audiopcmdatasize / 2 / (firstaudiosamplerate / 1000)) * 10000L);
											if (fillerframecount > 0)
											{
												// The previous decoded block is cleared to zeros and
												// reused as the silence block. The decoders below
												// then allocate or overwrite audioblock again.
												if (audioblock == null)
													audioblock = new byte[audiopcmdatasize];
												for (int x = 0; x < audiopcmdatasize; x++)
													audioblock[x] = 0;
											}
											// Integer division truncates, so a gap shorter than
											// one block adds nothing; for example 650000 ticks
											// with 300000-tick blocks adds 2 blocks.
											for (int x = 0; x < fillerframecount; x++)
											{
												temp2 = cAvi.AVIStreamWrite(audiostreamhandle, audioframecounterex * (audiopcmdatasize / 2), audiopcmdatasize / 2, audioblock, audiopcmdatasize, 0, 0, 0);
												audioframecounterex++;
											}
										}
										Buffer.BlockCopy(headerbuffer, 0, audiopcmdata, 0, cSample.HEADERSIZE);
										// Subtypes numbered from ADPCM8000 up go to
										// audiodsounddecoder, and its first output fixes the block
										// size. temp stays -1, so nothing is written, when it
										// returns null or a block of another length.
										if (sample.mediasubtype >= (short)AudioSubTypeEnum.ADPCM8000)
										{
											temp = -1;
											audioblock = audiodsounddecoder.DecodeAudioSample(audiopcmdata, sample.specialdatasize);
											if (audioblock != null)
											{
												if (audiopcmdatasize == 0)
												{
													audiopcmdatasize = audioblock.Length;
													temp = 0;
												}
												else if (audiopcmdatasize == audioblock.Length)
													temp = 0;
											}

										}
										else
										{
											// Below ADPCM8000 only PCM8000, G711PA_8000 and
											// G711U_8000 have a block size (480, 960 and 1280
											// bytes). Any other subtype here leaves temp2 at 0 and
											// is never written, and the wave decoder codecs are
											// opened on the first usable block.
											temp2 = 0;
											temp = -1;
											switch (sample.mediasubtype)
											{
												case (short)AudioSubTypeEnum.PCM8000:
													temp2 = 480;
													break;
												case (short)AudioSubTypeEnum.G711PA_8000:
													temp2 = 960;
													break;
												case (short)AudioSubTypeEnum.G711U_8000:
													temp2 = 1280;
													break;
											}
											if (audiopcmdatasize == 0)
											{
												if (temp2 > 0)
												{
													audiowavedecoder.OpenCodecs(sample.mediasubtype, UNSYNCAUDIOSAMPLEDATASIZE);
													audiopcmdatasize = temp2;
													audioblock = new byte[audiopcmdatasize];
													temp = 1;
												}
											}
											else if (audiopcmdatasize == temp2)
												temp = 1;
											// temp 1 means the block should be decoded into
											// audioblock. DecodeAudioSample2's result then decides,
											// through temp == 0, whether the block is written.
											if (temp == 1)
											{
												if (audioblock == null)
													audioblock = new byte[audiopcmdatasize];
												temp = audiowavedecoder.DecodeAudioSample2(audiopcmdata, sample.specialdatasize, audioblock);
												GC.KeepAlive(audiopcmdata);
											}
										}
										// Positions count 16-bit samples, so the third block of
										// 480 bytes starts at sample 2 * 240 = 480.
										if (temp == 0)
										{
											temp = cAvi.AVIStreamWrite(audiostreamhandle, audioframecounterex * (audiopcmdatasize / 2), audiopcmdatasize / 2, audioblock, audiopcmdatasize, 0, 0, 0);
											audioframecounterex++;
										}
									}
								}
								else if (includeaudio == 2)
								{
									// In mode 2 the WAV file is created when the first matching
									// audio sample arrives.
									if (audiocode == 0)
									{
										temp = createaudiofile();
										if (temp == 0)
											audiocode = 1;
										else
											audiocode = -1;
									}
									if (audiocode > 0)
									{
										audiopcmdata = new byte[sample.specialdatasize];
										try
										{result = mediastream.Read(audiopcmdata, cSample.HEADERSIZE, sample.specialdatasize - cSample.HEADERSIZE);}
										catch (Exception)
										{result = 0;}
										if (result < sample.specialdatasize - cSample.HEADERSIZE)
											exportresult = -2;
										else
										{
											// Same gap filling and decoding as the in-AVI branch;
											// only the sink differs, with blocks appended to the
											// WAV file.
											if (audiopcmdatasize > 0)
											{
												tempspan = absolutetimestamp - firsttimestamp - (long)audioframecounterex * (long)(audiopcmdatasize / 2 / (firstaudiosamplerate / 1000)) * 10000L;
												fillerframecount = tempspan / ((long)(audiopcmdatasize / 2 / (firstaudiosamplerate / 1000)) * 10000L);
												if (fillerframecount > 0)
												{
													if (audioblock == null)
														audioblock = new byte[audiopcmdatasize];
													for (int x = 0; x < audiopcmdatasize; x++)
														audioblock[x] = 0;
												}
												for (int x = 0; x < fillerframecount; x++)
													writeaudiosample(audioblock, audiopcmdatasize);
											}
											Buffer.BlockCopy(headerbuffer, 0, audiopcmdata, 0, cSample.HEADERSIZE);
											if (sample.mediasubtype >= (short)AudioSubTypeEnum.ADPCM8000)
											{
												temp = -1;
												audioblock = audiodsounddecoder.DecodeAudioSample(audiopcmdata, sample.specialdatasize);
												if (audioblock != null)
												{
													if (audiopcmdatasize == 0)
													{
														audiopcmdatasize = audioblock.Length;
														temp = 0;
													}
													else if (audiopcmdatasize == audioblock.Length)
														temp = 0;
												}

											}
											else
											{
												temp2 = 0;
												temp = -1;
												switch (sample.mediasubtype)
												{
													case (short)AudioSubTypeEnum.PCM8000:
														temp2 = 480;
														break;
													case (short)AudioSubTypeEnum.G711PA_8000:
														temp2 = 960;
														break;
													case (short)AudioSubTypeEnum.G711U_8000:
														temp2 = 1280;
														break;
												}
												if (audiopcmdatasize == 0)
												{
													if (temp2 > 0)
													{
														audiowavedecoder.OpenCodecs(sample.mediasubtype, UNSYNCAUDIOSAMPLEDATASIZE);
														audiopcmdatasize = temp2;
														audioblock = new byte[audiopcmdatasize];
														temp = 1;
													}
												}
												else if (audiopcmdatasize == temp2)
													temp = 1;
												if (temp == 1)
												{
													if (audioblock == null)
														audioblock = new byte[audiopcmdatasize];
													temp = audiowavedecoder.DecodeAudioSample2(audiopcmdata, sample.specialdatasize, audioblock);
													GC.KeepAlive(audiopcmdata);
												}
											}
											if (temp == 0)
												writeaudiosample(audioblock, audiopcmdatasize);
										}
									}
								}
							}

							// A sample earlier than the current output time would be too late for
							// any frame still to be written.
							skipsample = ((absolutetimestamp - firsttimestamp) < frametime);
							// Skipped MPEG4 and H264 frames are still fed to their decoder and the
							// output is discarded, which keeps later inter frames decodable.
							// Skipped MJPEG bodies are not read at all, since each header is
							// reached by Seek.
							if ((skipsample == true) && (sample.mediatype == (short)MediaTypeEnum.VIDEOTYPE) && (sample.mediasubtype > (short)VideoSubTypeEnum.MSMJPEG))
							{
								audiopcmdata = new byte[sample.specialdatasize - cSample.HEADERSIZE];
								try
								{result = mediastream.Read(audiopcmdata, 0, sample.specialdatasize - cSample.HEADERSIZE);}
								catch (Exception)
								{result = 0;}
								if (result < sample.specialdatasize - cSample.HEADERSIZE)
								{exportresult = -2; break;}

								if (sample.mediasubtype >= (short)VideoSubTypeEnum.MPEG4CIF && sample.mediasubtype <= (short)VideoSubTypeEnum.MPEG4VGA)
									videoraw = mpeg4decoder.DecodeMPEGSample(0, sample.mediasubtype, sample.flags, audiopcmdata, sample.specialdatasize - cSample.HEADERSIZE, 0, ref dummy1, ref dummy2);
								if (sample.mediasubtype >= (short)VideoSubTypeEnum.H264CIF && sample.mediasubtype <= (short)VideoSubTypeEnum.H264VGA)
									videoraw = h264decoder.DecodeMPEGSample(0, sample.mediasubtype, sample.flags, audiopcmdata, sample.specialdatasize - cSample.HEADERSIZE, 0, ref dummy1, ref dummy2);
							}

							// Progress counts index entries consumed, for example entries 100 to
							// 199 with currentindex 150 gives 50 / 100, that is 50 percent.
							currentindex++;
							progress = (int)Math.Round((double)(currentindex - firstvideoindex) / (lastindex - firstvideoindex + 1) * 100.0);
							if (progress > 100)
								progress = 100;
							if (progress > oldprogress)
							{
								oldprogress = progress;
								args.number = oldprogress;
								OnProgress(args);
							}
						}
						while (skipsample == true || sample.mediatype == (short)MediaTypeEnum.AUDIOTYPE);

						// Leaves the outer loop on a stop request or a failure; a normal end at
						// lastindex has exportresult 0 and still writes the last bitmap below.
						if (exportresult != 0)
							break;

						// The sample that ended the inner loop becomes the pending frame, decoded
						// once frametime reaches its time.
						absolutetime = absolutetimestamp;
						relativetime = relativetimestamp;
					}
					// Runs on every pass, so the same bitmap is written again while the pending
					// sample lies ahead of frametime. A nonzero AVI write result ends the export
					// with -2.
					temp = writebitmap(decodedbmp);
					if (temp != 0)
					{exportresult = -2; break;}
					frametime += frameratelag;
				}
				while (currentindex <= lastindex);
			}

			// Cleanup runs for every result. Exported is raised only after the files and AVI
			// handles are closed, and exitthreadhandle is set only after that.
			if (decodedbmp != null)
			{decodedbmp.Dispose(); decodedbmp = null;}
			if (decodestreamex != null)
			{decodestreamex.Close(); decodestreamex = null;}

			safefileclose(mediastream);
			safefileclose(indexstream);
			closeavifile();

			args.number = exportresult;
			OnExported(args);

			exportrunning = false;
			exitthreadhandle.Set();
		}

		/// <summary>
		/// On success the AVIFileInit here is balanced by AVIFileExit in closeavifile; on failure
		/// it is balanced at once.
		/// </summary>
		private int createavifile(string output)
		{
			cAvi.AVIFileInit();
			int result = cAvi.AVIFileOpen(ref avifile, output, cAvi.OF_CREATE | cAvi.OF_WRITE, 0);
			if (result != 0)
				cAvi.AVIFileExit();
			return result;
		}

		/// <summary>
		/// Rate over scale gives framerate frames per second, and rcFrame uses the first frame's
		/// size. On failure it releases the file, because Export then closes only the preload
		/// resources.
		/// </summary>
		private int createvideostream(int framerate, int width, int height)
		{
			aviinfo = new cAvi.AVISTREAMINFO();
			aviinfo.fccType = cAvi.mmioStringToFOURCC("vids", 0);
			aviinfo.fccHandler = cAvi.mmioStringToFOURCC("CVID", 0);
			aviinfo.dwFlags = 0;
			aviinfo.dwCaps = 0;
			aviinfo.wPriority = 0;
			aviinfo.wLanguage = 0;
			aviinfo.dwScale = 1;
			aviinfo.dwRate = framerate;
			aviinfo.dwStart = 0;
			aviinfo.dwLength = 0;
			aviinfo.dwInitialFrames = 0;
			aviinfo.dwSuggestedBufferSize = 0;
			aviinfo.dwQuality = -1;
			aviinfo.dwSampleSize = 0;
			aviinfo.rcFrame.top = 0;
			aviinfo.rcFrame.left = 0;
			aviinfo.rcFrame.bottom = (uint)height;
			aviinfo.rcFrame.right = (uint)width;
			aviinfo.dwEditCount = 0;
			aviinfo.dwFormatChangeCount = 0;
			aviinfo.szName = new UInt16[64];
			int result = cAvi.AVIFileCreateStream(avifile, out streamhandle, ref aviinfo);
			if (result != 0)
			{
				cAvi.AVIFileRelease(avifile);
				cAvi.AVIFileExit();
			}
			return result;
		}

		/// <summary>
		/// Declares mono 16-bit PCM at the preload's rate: dwRate over dwScale gives the rate, for
		/// example 16000 / 2 = 8000 samples per second for 8000 Hz, with 2 bytes per sample.
		/// </summary>
		private int createaudiostream()
		{
			aviinfo = new cAvi.AVISTREAMINFO();
			aviinfo.fccType = cAvi.mmioStringToFOURCC("auds", 0);
			aviinfo.dwScale = 2;
			aviinfo.dwRate = firstaudiosamplerate * 2;
			aviinfo.dwQuality = -1;
			aviinfo.dwSampleSize = 2;
			aviinfo.szName = new UInt16[64];
			int result = cAvi.AVIFileCreateStream(avifile, out audiostreamhandle, ref aviinfo);
			if (result != 0)
			{
				cAvi.AVIStreamRelease(compressedstreamhandle);
				cAvi.AVIStreamRelease(streamhandle);
				cAvi.AVIFileRelease(avifile);
				cAvi.AVIFileExit();
				return result;
			}
			cAvi.PCMWAVEFORMAT wavformat = new cAvi.PCMWAVEFORMAT();
			wavformat.wFormatTag = 1;
			wavformat.nChannels = 1;
			wavformat.nSamplesPerSec = firstaudiosamplerate;
			wavformat.nAvgBytesPerSec = firstaudiosamplerate * 2;
			wavformat.nBlockAlign = 2;
			wavformat.wBitsPerSample = 16;
			wavformat.cbSize = 0;
			result = cAvi.AVIStreamSetFormat(audiostreamhandle, 0, ref wavformat, Marshal.SizeOf(wavformat));
			if (result != 0)
			{
				cAvi.AVIStreamRelease(audiostreamhandle);
				cAvi.AVIStreamRelease(compressedstreamhandle);
				cAvi.AVIStreamRelease(streamhandle);
				cAvi.AVIFileRelease(avifile);
				cAvi.AVIFileExit();
			}
			return result;
		}

		/// <summary>
		/// Writes a 44-byte WAV header for mono 16-bit PCM at the preload's rate: format tag 1, one
		/// channel, a byte rate of rate * 2, block align 2 and 16 bits. Two size fields are written
		/// as 0 and patched by closeavifile, one at offset 4 and one at offset 40, the data-size
		/// field whose position is stored in audiodataoffset. Returns 0 or -1.
		/// </summary>
		private int createaudiofile()
		{
			try
			{audiostream = new FileStream(audiooutput, FileMode.OpenOrCreate, FileAccess.ReadWrite, FileShare.None);}
			catch (Exception)
			{return -1;}

			int result;
			try
			{
				audiostream.Write(BitConverter.GetBytes(0x46464952), 0, 4);
				audiostream.Write(BitConverter.GetBytes(0), 0, 4);

				audiostream.Write(BitConverter.GetBytes(0x45564157), 0, 4);
				audiostream.Write(BitConverter.GetBytes(0x20746D66), 0, 4);
				audiostream.Write(BitConverter.GetBytes(16), 0, 4);
				audiostream.Write(BitConverter.GetBytes((Int16)1), 0, 2);
				audiostream.Write(BitConverter.GetBytes((Int16)1), 0, 2);
				audiostream.Write(BitConverter.GetBytes(firstaudiosamplerate), 0, 4);
				audiostream.Write(BitConverter.GetBytes(firstaudiosamplerate * 2), 0, 4);
				audiostream.Write(BitConverter.GetBytes((Int16)2), 0, 2);
				audiostream.Write(BitConverter.GetBytes((Int16)16), 0, 2);
				audiostream.Write(BitConverter.GetBytes(0x61746164), 0, 4);
				audiodataoffset = (int)audiostream.Position;
				audiostream.Write(BitConverter.GetBytes(0), 0, 4);
				result = 0;
			}
			catch(Exception)
			{result = -1;}
			if (result < 0)
				safefileclose(audiostream);
			return result;
		}

		/// <summary>
		/// Wraps the plain video stream in a compressor chosen by fcchandler at the given quality
		/// and sets the input frame format from the first frame. Frames are written to the
		/// compressed stream.
		/// </summary>
		private int createcompression(uint fcchandler, int quality)
		{
			int result;
			cAvi.AVICOMPRESSOPTIONS_CLASS opinfo = new cAvi.AVICOMPRESSOPTIONS_CLASS();
			opinfo.fccType = (uint)cAvi.streamtypeVIDEO;
			opinfo.lpParms = IntPtr.Zero;
			opinfo.cbParms = 0;
			opinfo.lpFormat = IntPtr.Zero;
			opinfo.cbFormat = 0;
			opinfo.fccHandler = fcchandler;
			opinfo.dwQuality = (uint)quality;
			cAvi.AVICOMPRESSOPTIONS structinfo = opinfo.ToStruct();
			result = cAvi.AVIMakeCompressedStream(out compressedstreamhandle, streamhandle, ref structinfo, 0);
			if (result != 0)
			{
				cAvi.AVIStreamRelease(streamhandle);
				cAvi.AVIFileRelease(avifile);
				cAvi.AVIFileExit();
				return result;
			}

			cAvi.BITMAPINFOHEADER bitmapinfoheader = new cAvi.BITMAPINFOHEADER();
			bitmapinfoheader.biSize = Marshal.SizeOf(bitmapinfoheader);
			bitmapinfoheader.biWidth = firstwidth;
			bitmapinfoheader.biHeight = firstheight;
			bitmapinfoheader.biPlanes = 1;
			bitmapinfoheader.biBitCount = firstbitsperpixel;
			bitmapinfoheader.biSizeImage = firstframesize;
			result = cAvi.AVIStreamSetFormat(compressedstreamhandle, 0, ref bitmapinfoheader, bitmapinfoheader.biSize);
            if (result != 0)
			{
				cAvi.AVIStreamRelease(compressedstreamhandle);
				cAvi.AVIStreamRelease(streamhandle);
				cAvi.AVIFileRelease(avifile);
				cAvi.AVIFileExit();
			}
			return result;
		}

		/// <summary>
		/// Frames whose size or pixel format differ from the first are dropped and 0 is returned,
		/// so the export goes on without advancing framecounter.
		/// </summary>
		private int writebitmap(Bitmap bmp)
		{
			if ((bmp.Width != firstwidth) || (bmp.Height != firstheight) || (bmp.PixelFormat != firstformat))
				return 0;

			int result;
			BitmapData bmpdata = bmp.LockBits(new Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, bmp.PixelFormat);
			// Passes the locked pixel rows as one frame of Stride * Height bytes, for example 640
			// x 480 at 24 bits gives 1920 * 480 = 921600 bytes.
			result = cAvi.AVIStreamWrite(compressedstreamhandle, framecounter, 1, bmpdata.Scan0, bmpdata.Stride * bmpdata.Height, 0, 0, 0);
			if (result != 0)
			{
				bmp.UnlockBits(bmpdata);
				return result;
			}
			framecounter++;
			bmp.UnlockBits(bmpdata);
			return 0;
		}

		/// <summary>
		/// Write errors are ignored but the block is still counted, so the patched data size
		/// follows the block count, not the bytes actually written.
		/// </summary>
		private int writeaudiosample(byte[] audio, int audiolength)
		{
			try
			{audiostream.Write(audio, 0, audiolength);}
			catch (Exception)
			{}
			audioframecounterex++;
			return 0;
		}

		/// <summary>
		/// Patches the WAV sizes, the file length minus 8 at offset 4 and blocks times block size
		/// at the data field, for example 100 blocks of 480 bytes give 48000. It then releases the
		/// streams and the file and calls AVIFileExit.
		/// </summary>
		private void closeavifile()
		{
			if (audiocode > 0)
			{
				try
				{
					audiostream.Seek(4, SeekOrigin.Begin);
					audiostream.Write(BitConverter.GetBytes((int)(audiostream.Length - 8)), 0, 4);
					audiostream.Seek(audiodataoffset, SeekOrigin.Begin);
					audiostream.Write(BitConverter.GetBytes(audioframecounterex * audiopcmdatasize), 0, 4);
				}
				catch (Exception)
				{}
				try
				{audiostream.Close();}
				catch (Exception)
				{}
			}

			if (audiostreamhandle != IntPtr.Zero)
				cAvi.AVIStreamRelease(audiostreamhandle);
			cAvi.AVIStreamRelease(compressedstreamhandle);
			cAvi.AVIStreamRelease(streamhandle);
			cAvi.AVIFileRelease(avifile);
			cAvi.AVIFileExit();
		}

		/// <summary>
		/// The timestamp is taken as file time, 100-nanosecond ticks in UTC, and shown in local
		/// time with day and month unpadded and the time padded to two digits. Location codes: 0
		/// top right, 1 bottom right, 2 bottom left, 3 top left, with the x position measured 20
		/// pixels in from the right, so a 640-wide frame with 200-pixel text gives x 420. Any other
		/// code leaves both at -1. Once computed, the position is reused for later frames.
		/// </summary>
		private void renderdatetime(Bitmap image, long timestamp, int location, Color forecolor)
		{
			DateTime utctime = DateTime.FromFileTimeUtc(timestamp);
			DateTime localtime = utctime.ToLocalTime();
			string datetimestamp =
				localtime.Day.ToString() + "." +
				localtime.Month.ToString() + "." +
				localtime.Year.ToString() + " ";	
			datetimestamp += (localtime.Hour.ToString().PadLeft(2, '0') + ":"
				+ localtime.Minute.ToString().PadLeft(2, '0') + ":"
				+ localtime.Second.ToString().PadLeft(2, '0'));
			Graphics imagegraphics = Graphics.FromImage(image);
			imagegraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;
			Brush graphicsbrush = new SolidBrush(forecolor);
			Font graphicsfont = new Font("Arial", datesize, FontStyle.Bold);
			if (datex == -1)
			{
				switch (location) 
				{
					case 0:
						datex = image.Width - (int)imagegraphics.MeasureString(datetimestamp, graphicsfont).Width - 20;
						if (datex < 0)
							datex = 0;
						datey = 10;
						break;
					case 1:
						datex = image.Width - (int)imagegraphics.MeasureString(datetimestamp, graphicsfont).Width - 20;
						if (datex < 0)
							datex = 0;
						datey = image.Height - (int)graphicsfont.GetHeight() - 5;
						if (datey < 0)
							datey = 0;
						break;
					case 2:
						datex = 10;
						datey = image.Height - (int)graphicsfont.GetHeight() - 5;
						if (datey < 0)
							datey = 0;	
						break;
					case 3:
						datex = 10;
						datey = 10;
						break;
				}
			}
			imagegraphics.DrawString(datetimestamp, graphicsfont, graphicsbrush, datex, datey);
			graphicsfont.Dispose();
			graphicsbrush.Dispose();
			imagegraphics.Dispose();
		}

		/// <summary>
		/// Redraws the frame into a new 24-bit RGB bitmap; the caller disposes the source.
		/// </summary>
		private Bitmap convert8bppbitmap(Bitmap bmp)
		{
			Bitmap newbmp = new Bitmap(bmp.Width, bmp.Height, PixelFormat.Format24bppRgb);
			Graphics g = Graphics.FromImage(newbmp);
			g.DrawImage(bmp, 0, 0);
			g.Dispose();
			return newbmp;
		}

		/// <summary>
		/// Fills each non-empty mask with black, scaled to this frame's pixel size.
		/// </summary>
		private void rendermasks(Bitmap image, RectangleF[] masks)
		{
			Graphics imagegraphics = Graphics.FromImage(image);
			imagegraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighSpeed;
			Rectangle mask;
			foreach (RectangleF item in masks)
			{
				if (item.IsEmpty == true)
					continue;
				mask = getabsoluterectangle(item, image.Width, image.Height);
				imagegraphics.FillRectangle(Brushes.Black, mask);
			}
			imagegraphics.Dispose();
			return;
		}

		/// <summary>
		/// Scales fractions to pixels with Convert.ToInt32 rounding, for example X 0.25 and Width
		/// 0.5 on a 640-wide frame give 160 and 320.
		/// </summary>
		private Rectangle getabsoluterectangle(RectangleF source, int width, int height)
		{
			Rectangle result = Rectangle.Empty;
			result.X = Convert.ToInt32(source.X * width);
			result.Width = Convert.ToInt32(source.Width * width);
			result.Y = Convert.ToInt32(source.Y * height);
			result.Height = Convert.ToInt32(source.Height * height);
			return result;
		}

		/// <summary>
		/// Called on the worker thread.
		/// </summary>
		protected virtual void OnExported(cAvi.NumericEventArgs e)
		{
			if (exported != null)
				exported(this, e);
		}

		protected virtual void OnProgress(cAvi.NumericEventArgs e)
		{
			if (progress != null)
				progress(this, e);
		}
    }
}
