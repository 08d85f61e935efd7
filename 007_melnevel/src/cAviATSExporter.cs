/*
 * Converts a stored sequence of media samples into an AVI file, with optional audio written either
 * into the AVI or into a separate PCM wave file. PreloadExport must run first. It opens the input,
 * decodes the first video key frame to fix the output width, height and pixel format, and reads
 * the first audio sample to fix the audio subtype and rate. Export then builds the AVI file, video
 * stream, compressed stream and optional audio stream, and starts a worker thread. That thread
 * walks the samples, paces frames by the requested rate and writes them. Close cancels and waits
 * for that thread, and results arrive through the Progress and Exported events.
 */
namespace melnevel
{
	using solrenoron;
	using atsdecode;
	using atsaudio;
	using System;
	using System.Drawing;
    using System.Drawing.Imaging;
    using System.Runtime.InteropServices;
    using System.IO;
    using System.Threading;

	/// <summary>
	/// Runs one export per PreloadExport call. Export clears preloadflag, so every further export
	/// needs a fresh PreloadExport. The fields fixed during preload are read later by Export, by
	/// the AVI setup helpers and by the worker thread.
	/// </summary>
	public class cAviATSExporter
	{
        /// <summary>
        /// Passed as the size argument to OpenCodecs when the first MULAW, ALAW or ADPCM audio
        /// sample opens the codec; the decoded block size is set separately from the subtype.
        /// </summary>
        const Int32 UNSYNCAUDIOSAMPLEDATASIZE = 240;

        /// <summary>
        /// Target AVI path as given to Export; it is deleted before each export starts.
        /// </summary>
        private String videooutput;
        /// <summary>
        /// The AVI path with everything after its last dot replaced by wav. It is only written when
        /// includeaudio is 2.
        /// </summary>
        private String audiooutput;
        /// <summary>
        /// Input file opened read-only by PreloadExport and kept open for the worker. It is closed
        /// on any preload or Export failure, by Close while still preloaded, or in the worker's
        /// finally block.
        /// </summary>
        private System.IO.FileStream mediastream;
        /// <summary>
        /// Wave output opened lazily by createaudiofile on the first matching audio sample in mode
        /// 2, then finished and closed in closeavifile.
        /// </summary>
        private System.IO.FileStream audiostream;
        /// <summary>
        /// Width, height and pixel format of the first decoded key frame; writebitmap skips any
        /// later frame that differs in any of them.
        /// </summary>
        private Int32 firstwidth;
        private Int32 firstheight;
        /// <summary>
        /// Never set above 0 here, so the stream format gets a biSizeImage of 0.
        /// </summary>
        private Int32 firstframesize;
        /// <summary>
        /// 24 or 32, chosen from the first frame's pixel format; 8-bit indexed frames count as 24
        /// because they are converted first.
        /// </summary>
        private Int16 firstbitsperpixel;
        private PixelFormat firstformat;
        /// <summary>
        /// Subtype of the first audio sample; the worker exports only audio samples with this same
        /// subtype.
        /// </summary>
        private AudioSubTypeEnum firstaudiosubtype;
        /// <summary>
        /// 8000, 16000 or 32000 after a successful audio preload. Audio is only handled while it is
        /// above 0, and it is the divisor in the silence gap arithmetic.
        /// </summary>
        private Int32 firstaudiosamplerate;
        /// <summary>
        /// Reused stream description: filled for the video stream first, then overwritten for the
        /// audio stream.
        /// </summary>
        private cAvi.AVISTREAMINFO aviinfo;
        /// <summary>
        /// Uncompressed video stream; compressedstreamhandle wraps it and is the one frames are
        /// written to.
        /// </summary>
        private IntPtr streamhandle;
        private IntPtr compressedstreamhandle;
        /// <summary>
        /// Stays IntPtr.Zero unless createaudiostream ran, which is how closeavifile decides
        /// whether to release it.
        /// </summary>
        private IntPtr audiostreamhandle = IntPtr.Zero;
        /// <summary>
        /// Index of the next video frame in the compressed stream; it grows only when a write
        /// succeeds.
        /// </summary>
        private Int32 framecounter;
        /// <summary>
        /// Set by Close to ask the worker to stop; the worker polls it without waiting before
        /// reading each sample header.
        /// </summary>
        private System.Threading.ManualResetEvent breakhandle = new System.Threading.ManualResetEvent(false);
        /// <summary>
        /// Set by the worker as its last step so that Close can block until the export has fully
        /// ended.
        /// </summary>
        private System.Threading.ManualResetEvent exitthreadhandle = new System.Threading.ManualResetEvent(false);
        /// <summary>
        /// File handle filled by AVIFileOpen and used by every stream creation and release call.
        /// </summary>
        private Int32 avifile;
        private Int64 firstvideoposition;
        private Int64 firstaudioposition;
        /// <summary>
        /// When above 0, the worker treats this offset as the end of the input instead of the file
        /// length.
        /// </summary>
        private Int64 signatureoffset;
        /// <summary>
        /// True from Export until the worker's finally block ends; Close uses it to decide whether
        /// to cancel and wait.
        /// </summary>
        private Boolean exportrunning;
        private Boolean exportstarted;
        /// <summary>
        /// Set only by a successful PreloadExport and cleared at the start of Export, so it gates
        /// both calls.
        /// </summary>
        private Boolean preloadflag;
        /// <summary>
        /// 0 means no audio, 1 means audio into the AVI audio stream, and 2 means audio into the
        /// separate wave file.
        /// </summary>
        private Int32 includeaudio;
        /// <summary>
        /// State of the wave file in mode 2: 0 not yet created, 1 created, and -1 creation failed,
        /// in which case it is never tried again.
        /// </summary>
        private Int32 audiocode;
        /// <summary>
        /// File offset of the data-length field in the wave header, which closeavifile patches at
        /// the end.
        /// </summary>
        private Int32 audiodataoffset;
        /// <summary>
        /// Count of audio blocks written, including silent filler blocks. Together with
        /// audiopcmdatasize it gives both the next AVI sample index and the audio time already
        /// covered.
        /// </summary>
        private Int32 audioframecounterex;
        /// <summary>
        /// Byte size of one decoded audio block. The first decoded block fixes it, and later blocks
        /// of another size are dropped.
        /// </summary>
        private Int32 audiopcmdatasize;
        /// <summary>
        /// Corner index for the date text; -1 turns the date off.
        /// </summary>
        private Int32 includedate;
        private Color datecolor;
        private Int32 datesize;
        /// <summary>
        /// Cached text position. It is -1 until the first frame is rendered, then reused for every
        /// later frame.
        /// </summary>
        private Int32 datex;
        private Int32 datey;
        /// <summary>
        /// Rectangles in fractions of the image size, filled black on every frame; null disables
        /// masking.
        /// </summary>
        private RectangleF[] masks;
        /// <summary>
        /// Length of one output frame in 100-nanosecond ticks, the same unit the sample timestamps
        /// are compared in.
        /// </summary>
        private Double frameratelag;
        private cMPEGDecoder mpeg4decoder;
        private cMPEGDecoder h264decoder;
        private CAudioPlayer audiowavedecoder;
        private cDSOUNDDecoder audiodsounddecoder;
        /// <summary>
        /// Created only when a non-empty key is given; encrypted samples fail without it.
        /// </summary>
        private cCrypt decryptor;

		/// <summary>
		/// Raised once from the worker thread when the export ends, carrying 0, -1 or -2.
		/// </summary>
		public event cAvi.NumericEventHandler Exported;
        /// <summary>
        /// Raised from the worker thread with a percentage from 0 to 100, and only when the value
        /// grows.
        /// </summary>
        public event cAvi.NumericEventHandler Progress;

		public cAviATSExporter()
		{
		}

        /// <summary>
        /// Returns 0 on success and -1 on any failure, closing what it had opened by then. It reads
        /// the first video sample at firstvideoposition, which must be a key frame. That sample is
        /// decrypted if needed, decoded into a Bitmap and checked for a supported pixel format. An
        /// optional first audio sample sets the subtype and rate. bitmapimage and bitmapstream are
        /// assigned before the audio checks, while bitmapinfo is assigned only on full success.
        /// </summary>
        public Int32 PreloadExport(String input, Int64 firstvideoposition, Int64 firstaudioposition, Int64 signatureoffset, Byte[] key, ref cAvi.BITMAPINFO bitmapinfo, ref Bitmap bitmapimage, ref MemoryStream bitmapstream)
        {
            Int32 result;
            Int64 position;
            Byte[] buffer;
            cSample header;
            cAvi.BITMAPINFOHEADER bmpheader;
            cAvi.BITMAPINFO bmpinfo;
            MemoryStream localstream;
            Bitmap localbitmap;
            Int32 width;
            Int32 height;


            bmpheader = new cAvi.BITMAPINFOHEADER();
            bmpinfo = new cAvi.BITMAPINFO();
            localstream = null;
            localbitmap = null;
            width = 0;
            height = 0;

            // Holds only the fixed-size header; the sample body is read into the parsed header's
            // own samplebuffer.
            buffer = new Byte[cSample.HEADERSIZE];

			// A second preload without an Export in between is refused, so the open stream and
			// decoders of the first one are not replaced.
			if (this.preloadflag == true)
			{
				return -1;
			}

			if (System.IO.File.Exists(input) == false)
			{
				return -1;
			}

            try
            {
                // Opened with FileShare.Read so other readers may keep the file open during
                // export.
                mediastream = new System.IO.FileStream(input, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.Read);
            }
            catch (Exception)
            {
                return -1;
            }

            this.firstvideoposition = firstvideoposition;
            this.firstaudioposition = firstaudioposition;
            this.signatureoffset = signatureoffset;

            // GetUpperBound(0) is -1 for an empty array, so only a key with at least one byte
            // creates a decryptor.
            if (key.GetUpperBound(0) > -1)
            {
                decryptor = new cCrypt(key);
            }

            position = firstvideoposition;

            try
            {
                // Seeks to the first video sample and reads exactly one header; a short read or
                // any exception counts as failure.
                mediastream.Seek(position, System.IO.SeekOrigin.Begin);
                result = mediastream.Read(buffer, 0, cSample.HEADERSIZE);
            }
            catch (Exception)
            {
                result = 0;
            }

            if (result < cSample.HEADERSIZE)
            {
                safefileclose(mediastream);
                return -1;
            }

            // Parses the header. A null result means it cannot be used, and the method closes the
            // input and returns -1.
            header = cSample.FromHeader(buffer, true, 1);

            if (header == null)
            {
                safefileclose(mediastream);
                return -1;
            }

            try
            {
                // Reads the rest of the sample into samplebuffer right after the header bytes, so
                // header and body sit together in one buffer. specialdatasize is therefore the
                // full stored length, header included.
                result = mediastream.Read(header.samplebuffer, cSample.HEADERSIZE, (header.specialdatasize - cSample.HEADERSIZE));
            }
            catch (Exception)
            {
                result = 0;
            }

            if (result < (header.specialdatasize - cSample.HEADERSIZE))
            {
                safefileclose(mediastream);
                return -1;
            }

            // The first sample at the video position must be video and a key frame, because it has
            // to decode with no earlier frame.
            if (header.mediatype != (Int16)MediaTypeEnum.VIDEOTYPE)
            {
                safefileclose(mediastream);
                return -1;
            }

            if (!cCommon.IsKeyFrame((VideoSubTypeEnum)header.mediasubtype))
            {
                safefileclose(mediastream);
                return -1;
            }

            Byte[] plainmediasamplebuffer;
            Int32 plainmediasamplelength;

            // Encrypted samples are decrypted from the whole stored buffer, and header.size gives
            // the usable plain length. Plain samples use the stored buffer and specialdatasize as
            // they are.
            if (header.isencrypted)
            {
				if (decryptor == null)
				{
					safefileclose(mediastream);
					return -1;
				}

                plainmediasamplebuffer = decryptor.DecryptSampleData(header.samplebuffer, header.specialdatasize, header.size);

                if (plainmediasamplebuffer == null)
                {
					safefileclose(mediastream);
					return -1;
                }

				plainmediasamplelength = header.size;
            }
            else
            {
                plainmediasamplebuffer = header.samplebuffer;
                plainmediasamplelength = header.specialdatasize;
            }

            // Both decoders are created here and kept in fields for the worker thread, so every
            // failure path from here on closes them as well.
            mpeg4decoder = new cMPEGDecoder((int)VideoTypeEnum.MPEG2);
            h264decoder = new cMPEGDecoder((int)VideoTypeEnum.H264);
			Byte[] decmediasamplebuffer = null;

            // Raw frames are used as they are, and the MPEG4 and H264 subtype ranges go to their
            // decoders. Any other subtype leaves the buffer null and fails below.
            if (header.mediasubtype == (Int16)VideoSubTypeEnum.INTRAFRAMERAW)
            {
                decmediasamplebuffer = plainmediasamplebuffer;
            }
            else if (header.mediasubtype >= (Int16)VideoSubTypeEnum.MPEG4INTRAFRAME && header.mediasubtype <= (Int16)VideoSubTypeEnum.MPEG4SPECIALINTRAFRAMEREDEYE)
            {
                decmediasamplebuffer = mpeg4decoder.DecodeMPEGSample(cSample.HEADERSIZE, header.mediasubtype, header.flags, plainmediasamplebuffer, plainmediasamplelength, 0, ref width, ref height);
            }
            else if (header.mediasubtype >= (Int16)VideoSubTypeEnum.H264INTRAFRAMENORMAL && header.mediasubtype <= (Int16)VideoSubTypeEnum.H264INTRAFRAMESPECIALJPEG)
            {
                decmediasamplebuffer = h264decoder.DecodeMPEGSample(cSample.HEADERSIZE, header.mediasubtype, header.flags, plainmediasamplebuffer, plainmediasamplelength, 0, ref width, ref height);
            }

            if (decmediasamplebuffer == null)
            {
                safefileclose(mediastream);
                mpeg4decoder.Close();
                h264decoder.Close();
                return -1;
            }

            if (header.mediasubtype == (Int16)VideoSubTypeEnum.INTRAFRAMERAW)
            {
                // A raw sample keeps the sample header in front of the image bytes, so the stream
                // starts after HEADERSIZE and spans the rest of the plain length. A decoded buffer
                // is used whole.
                localstream = new System.IO.MemoryStream(decmediasamplebuffer, cSample.HEADERSIZE, plainmediasamplelength - cSample.HEADERSIZE);
            }
            else
            {
                localstream = new System.IO.MemoryStream(decmediasamplebuffer);
            }

            try
            {
                // The Bitmap reads its data from localstream, which is why the stream is returned
                // to the caller together with the image rather than closed here.
                localbitmap = new Bitmap(localstream);
            }
            catch (Exception)
            {
                safefileclose(mediastream);
                localstream.Close();
                mpeg4decoder.Close();
                h264decoder.Close();
                return -1;
            }

            this.firstwidth = localbitmap.Width;
            this.firstheight = localbitmap.Height;
            this.firstformat = localbitmap.PixelFormat;
            this.firstframesize = 0;

            // Only 8-bit indexed, 24-bit and the three 32-bit formats are accepted. An 8-bit frame
            // is redrawn as 24-bit RGB, and firstformat is updated so that later converted frames
            // match it in writebitmap.
            switch (localbitmap.PixelFormat)
            {
				case PixelFormat.Format8bppIndexed:
					Bitmap tempbitmap = convert8bppbitmap(localbitmap);
					localbitmap.Dispose();
					localbitmap = tempbitmap;
					firstformat = localbitmap.PixelFormat;
					this.firstbitsperpixel = 24;
					break;

                case PixelFormat.Format24bppRgb:
                    this.firstbitsperpixel = 24;
                    break;

                case PixelFormat.Format32bppArgb:
                    this.firstbitsperpixel = 32;
                    break;

                case PixelFormat.Format32bppPArgb:
                    this.firstbitsperpixel = 32;
                    break;

                case PixelFormat.Format32bppRgb:
                    this.firstbitsperpixel = 32;
                    break;

                default:
					safefileclose(mediastream);
					localbitmap.Dispose();
					localstream.Close();
					mpeg4decoder.Close();
					h264decoder.Close();
					return -1;
            }

            // Builds the header returned in bitmapinfo from the first frame's size and bit depth;
            // compression and image size stay at their defaults.
            bmpheader.biSize = Marshal.SizeOf(bmpheader); //40
            bmpheader.biWidth = this.firstwidth;
            bmpheader.biHeight = this.firstheight;
            bmpheader.biPlanes = 1;
            bmpheader.biBitCount = this.firstbitsperpixel;
            bmpinfo.bmiHeader = bmpheader;

            bitmapimage = localbitmap;
			bitmapstream = localstream;

			// A negative audio position skips the audio preload and leaves firstaudiosamplerate as
			// it was.
			if (firstaudioposition > -1)
			{
				position = firstaudioposition;

				try
				{
					mediastream.Seek(position, System.IO.SeekOrigin.Begin);
					result = mediastream.Read(buffer, 0, cSample.HEADERSIZE);
				}
				catch (Exception)
				{
					result = 0;
				}

				if (result < cSample.HEADERSIZE)
				{
					safefileclose(mediastream);
					mpeg4decoder.Close();
					h264decoder.Close();
					return -1;
				}

				header = cSample.FromHeader(buffer, true, 1);

				if (header == null)
				{
					safefileclose(mediastream);
					mpeg4decoder.Close();
					h264decoder.Close();
					return -1;
				}

				try
				{
					result = mediastream.Read(header.samplebuffer, cSample.HEADERSIZE, (header.specialdatasize - cSample.HEADERSIZE));
				}
				catch (Exception)
				{
					result = 0;
				}

				if (result < (header.specialdatasize - cSample.HEADERSIZE))
				{
					safefileclose(mediastream);
					mpeg4decoder.Close();
					h264decoder.Close();
					return -1;
				}

				// The sample at the audio position has to be audio; its subtype then selects the
				// output sample rate.
				if (header.mediatype != (Int16)MediaTypeEnum.AUDIOTYPE)
				{
					safefileclose(mediastream);
					mpeg4decoder.Close();
					h264decoder.Close();
					return -1;
				}

				this.firstaudiosubtype = (AudioSubTypeEnum)header.mediasubtype;
				
				// Maps each supported subtype group to the rate used for the output PCM. For
				// example, L16MONO12K and L16STEREO16K both give 16000, and any subtype not listed
				// fails the preload.
				switch (firstaudiosubtype)
				{
					case AudioSubTypeEnum.MULAW:
					case AudioSubTypeEnum.ALAW:
					case AudioSubTypeEnum.ADPCM:
					case AudioSubTypeEnum.L16MONO5K:
					case AudioSubTypeEnum.L16STEREO5K:
					case AudioSubTypeEnum.L16DMONO5K:
					case AudioSubTypeEnum.L16LMONO5K:
					case AudioSubTypeEnum.L16LRMONO5K:
					case AudioSubTypeEnum.L16MONO6K:
					case AudioSubTypeEnum.L16STEREO6K:
					case AudioSubTypeEnum.L16LMONO6K:
					case AudioSubTypeEnum.L16LRMONO6K:
					case AudioSubTypeEnum.L16MONO10K:
					case AudioSubTypeEnum.L16STEREO10K:
					case AudioSubTypeEnum.ADPCMMONO5K:
						this.firstaudiosamplerate = 8000;
						break;

					case AudioSubTypeEnum.L16MONO12K:
					case AudioSubTypeEnum.L16STEREO12K:
					case AudioSubTypeEnum.L16LMONO12K:
					case AudioSubTypeEnum.L16LRMONO12K:
					case AudioSubTypeEnum.L16MONO16K:
					case AudioSubTypeEnum.L16STEREO16K:
						this.firstaudiosamplerate = 16000;
						break;

					case AudioSubTypeEnum.L16MONO20K:
					case AudioSubTypeEnum.L16STEREO20K:
					case AudioSubTypeEnum.L16LMONO20K:
					case AudioSubTypeEnum.L16LRMONO20K:
					case AudioSubTypeEnum.L16MONO32K:
					case AudioSubTypeEnum.L16STEREO32K:
						this.firstaudiosamplerate = 32000;
						break;

					default:
						safefileclose(mediastream);
						mpeg4decoder.Close();
						h264decoder.Close();
						return -1;
				}
			}

            // bitmapinfo is only handed back here, after both the video and the audio checks
            // passed.
            bitmapinfo = bmpinfo;
            this.preloadflag = true;
            return 0;
        }

        /// <summary>
        /// Returns 0 once the worker thread has started, or -1 if preload is missing or the AVI
        /// setup failed. preloadflag is cleared first, so even a failed Export needs a new
        /// PreloadExport. The AVI helpers release their own handles on failure, and this method
        /// then closes the input and the decoders.
        /// </summary>
        public Int32 Export(UInt32 fcchandler, Int32 quality, Int32 framerate, String output, Int32 includeaudio, Int32 includedate, Color datecolor, Int32 datesize, RectangleF[] masks)
        {
            if (this.preloadflag == false)
            {
                return -1;
            }

			this.preloadflag = false;
			this.videooutput = output;
			// For example, clip.avi becomes clip.wav. A path with no dot gives LastIndexOf -1, so
			// the wave path is just wav.
			this.audiooutput = output.Substring(0, output.LastIndexOf(".") + 1) + "wav";

			// Deletes both targets up front, so an earlier wave file does not remain next to a new
			// AVI when mode 2 writes no audio.
			safefiledelete(this.videooutput);
			safefiledelete(this.audiooutput);

            // Converts frames per second into 100-ns ticks per frame; at 25 frames per second each
            // frame covers 400000 ticks. A framerate of 0 makes this infinity.
            this.frameratelag = 10000000.00 / framerate;

            // The setup order matters. The file comes first, then the raw video stream, then the
            // compressed stream that wraps it, and finally the audio stream, because each helper
            // releases the handles made before it on failure.
            Int32 result = createavifile(output);

            if (result != 0)
            {
                safefileclose(mediastream);
                mpeg4decoder.Close();
                h264decoder.Close();
                return -1;
            }

            result = createvideostream(framerate, firstwidth, firstheight);

            if (result != 0)
            {
                safefileclose(mediastream);
                mpeg4decoder.Close();
                h264decoder.Close();
                return -1;
            }

            result = createcompression(fcchandler, quality);

            if (result != 0)
            {
                safefileclose(mediastream);
                mpeg4decoder.Close();
                h264decoder.Close();
                return -1;
            }

            // Audio decoders are made for both audio modes, but an AVI audio stream only for mode
            // 1 with a known sample rate.
            if (includeaudio > 0)
            {
                this.audiowavedecoder = new CAudioPlayerClass();
                this.audiodsounddecoder = new cDSOUNDDecoder();
            }

            // In mode 2 no stream is made here; the wave file is created by the worker when the
            // first matching audio sample appears.
            if (includeaudio == 1 && firstaudiosamplerate > 0)
            {
                result = createaudiostream();

                if (result != 0)
                {
                    safefileclose(mediastream);
                    mpeg4decoder.Close();
                    h264decoder.Close();
                    audiowavedecoder.CloseCodecs();
                    audiodsounddecoder.Close();
                    return -1;
                }
            }

            this.includeaudio = includeaudio;
            // audiocode starts at 0 so that mode 2 tries to create the wave file once.
            this.audiocode = 0;

            this.includedate = includedate;
            this.datecolor = datecolor;
            this.datesize = datesize;
            this.masks = masks;

            this.framecounter = 0;
            this.audioframecounterex = 0;
            // Resetting the cached date position makes the first rendered frame of this export
            // measure the text again.
            this.datex = -1;
            this.datey = -1;

            // The events are reset and both flags set before the thread starts, so a Close that
            // comes in right away can already signal and wait.
            this.breakhandle.Reset();
            this.exitthreadhandle.Reset();
            exportrunning = true;
            exportstarted = true;

            // The worker runs on its own thread. Export returns without waiting, and the result
            // only arrives through Exported.
            Thread thread = new Thread(new ThreadStart(exporterthreadwork));
            thread.Start();

            return 0;
        }

        /// <summary>
        /// Returns 0 in every case. If a preload was never exported, it closes the input and
        /// decoders. If an export is running, it sets breakhandle and blocks until the worker has
        /// finished its finally block. It then closes the audio decoders when they exist and the
        /// video decoders. The AVI file and input stream are closed by the worker itself.
        /// </summary>
        public Int32 Close()
        {
            if (preloadflag == true)
            {
                safefileclose(mediastream);
                mpeg4decoder.Close();
                h264decoder.Close();
            }

            if (exportrunning == true)
            {
                breakhandle.Set();
                exitthreadhandle.WaitOne();
            }

            if (exportstarted == true)
            {
                if (audiowavedecoder != null)
                {
                    audiowavedecoder.CloseCodecs();
                }

                if (audiodsounddecoder != null)
                {
                    audiodsounddecoder.Close();
                }

                mpeg4decoder.Close();
                h264decoder.Close();
            }

            return 0;
        }


		/// <summary>
		/// Called from exporterthreadwork, so handlers run on the worker thread, before
		/// exportrunning is cleared and Close is released.
		/// </summary>
		protected virtual void OnExported(cAvi.NumericEventArgs e)
		{
			if (Exported != null)
			{
				Exported(this, e);
			}
		}

        /// <summary>
        /// Also called on the worker thread; the same NumericEventArgs instance is reused for every
        /// call.
        /// </summary>
        protected virtual void OnProgress(cAvi.NumericEventArgs e)
        {
            if (Progress != null)
            {
                Progress(this, e);
            }
        }

        /// <summary>
        /// Swallows every exception, including the one raised when filestream is null, so callers
        /// can use it on any path.
        /// </summary>
        private void safefileclose(System.IO.FileStream filestream)
        {
            try
            {
                filestream.Close();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Removes an existing file and ignores any error, for example a file still opened by
        /// another process.
        /// </summary>
        private void safefiledelete(String path)
        {
			if (System.IO.File.Exists(path) == true)
			{
				try
				{
					System.IO.File.Delete(path);
				}
				catch (Exception)
				{
				} 
			}
        }
        
        /// <summary>
        /// Walks the input from the first video sample and writes one AVI frame per output tick.
        /// localsamplestamp is the output clock in ticks since the first video sample, and it grows
        /// by frameratelag per written frame. Each held frame is written again until the clock
        /// reaches the next video sample's time. That sample is then decoded, and samples on the
        /// way are handled: audio is exported, and video behind the clock is decoded without being
        /// shown.
        /// </summary>
        private void exporterthreadwork()
        {
            Int32 result;
            Int64 position;
            Int64 length;
            Int32 localprogress;
            Int32 prevprogress;
            Byte[] buffer;
            cSample sampleheader;
			Int64 sampletimestampfirst;
			Int64 sampletimestampabsolute;
			Int64 sampletimestamprelative;
			Int64 sampletimestampabsoluteprev;
			Int64 sampletimestamprelativeprev;
            Double localsamplestamp;
            Byte[] decmediasamplebuffer = null;
            Byte[] audiodecsamplebuffer = null;
            MemoryStream localstream;
            Bitmap image;
            Int32 exportresult;
            Int32 audioresult;
            Boolean samplebehindclock;
            Boolean break_detected;
            Int32 width;
            Int32 height;
            cAvi.NumericEventArgs numericeventargs = new cAvi.NumericEventArgs();

            prevprogress = -1;
            localprogress = 0;
            localstream = null;
            image = null;
            exportresult = 0;
            width = 0;
            height = 0;

            buffer = new Byte[cSample.HEADERSIZE];
            position = this.firstvideoposition;

            // Every return inside the try first sets exportresult, and the finally block then
            // reports it, so an early exit still closes the files and raises Exported.
            try
            {
                try
                {
                    length = mediastream.Length;
                }
                catch (Exception)
                {
                    exportresult = -2;
                    return;
                }

                // The signature offset caps the readable range, so reading and progress stop there
                // instead of at the end of the file.
                if (signatureoffset > 0)
                {
                    length = signatureoffset;
                }

                try
                {
                    mediastream.Seek(position, System.IO.SeekOrigin.Begin);
                    result = mediastream.Read(buffer, 0, cSample.HEADERSIZE);
                }
                catch (Exception)
                {
                    result = 0;
                }

                if (result < cSample.HEADERSIZE)
                {
                    exportresult = -2;
                    return;
                }

                sampleheader = cSample.FromHeader(buffer, true, 1);

                if (sampleheader == null)
                {
                    exportresult = -2;
                    return;
                }

                // The first video sample is the time origin. Both previous timestamps start from
                // it, so the first outer pass decodes it at once, since the clock 0 is at least 0.
                sampletimestampabsoluteprev = sampleheader.absolutetimestamp;
                sampletimestamprelativeprev = sampleheader.relativetimestamp;
                sampletimestampfirst = sampleheader.absolutetimestamp;

                sampletimestampabsolute = 0;
                sampletimestamprelative = 0;

                localsamplestamp = 0;
                // Starting at 0 lets the first decoded audio block fix the block size for the
                // whole export.
                this.audiopcmdatasize = 0;

                do
                {
                    // Compares the output clock with the time of the video sample whose header was
                    // read last. Until the clock reaches it, this branch is skipped and the
                    // previous image is written again. For example, at 400000 ticks per frame, a
                    // sample 1000000 ticks after the first frame is decoded on the fourth pass,
                    // when the clock is 1200000.
                    if (localsamplestamp >= sampletimestampabsoluteprev - sampletimestampfirst)
                    {
                        try
                        {
                            // No seek is done here. The read relies on the stream still sitting
                            // right after the header of the sample that ended the inner loop,
                            // because nothing else reads between them.
                            result = mediastream.Read(sampleheader.samplebuffer, cSample.HEADERSIZE, (sampleheader.specialdatasize - cSample.HEADERSIZE));
                        }
                        catch (Exception)
                        {
                            result = 0;
                        }

                        if (result < (sampleheader.specialdatasize - cSample.HEADERSIZE))
                        {
                            exportresult = -2;
                            return;
                        }

                        // Only the very first sample was read here and not by the inner loop, so
                        // its length is added once. Later positions are advanced inside the inner
                        // loop.
                        if (position == this.firstvideoposition)
                        {
                            position = position + sampleheader.specialdatasize;
                        }

                        // The previous image and its stream are released only when a new frame is
                        // about to replace them.
                        if (image != null)
                        {
                            image.Dispose();
                            image = null;
                        }

                        if (localstream != null)
                        {
                            localstream.Close();
                            localstream = null;
                        }

                        Byte[] plainmediasamplebuffer;
                        Int32 plainmediasamplelength;

                        if (sampleheader.isencrypted)
                        {
                            if (decryptor == null)
                            {
                                exportresult = -2;
                                return;
                            }

                            plainmediasamplebuffer = decryptor.DecryptSampleData(sampleheader.samplebuffer, sampleheader.specialdatasize, sampleheader.size);

                            if (plainmediasamplebuffer == null)
                            {
                                exportresult = -2;
                                return;
                            }

                            plainmediasamplelength = sampleheader.size;
                        }
                        else
                        {
                            plainmediasamplebuffer = sampleheader.samplebuffer;
                            plainmediasamplelength = sampleheader.specialdatasize;
                        }

                        decmediasamplebuffer = null;

                        // Uses the same subtype ranges as PreloadExport; any other subtype gives a
                        // null buffer and ends the export with -2.
                        if (sampleheader.mediasubtype == (Int16)VideoSubTypeEnum.INTRAFRAMERAW)
                        {
                            decmediasamplebuffer = plainmediasamplebuffer;
                        }
                        else if (sampleheader.mediasubtype >= (Int16)VideoSubTypeEnum.MPEG4INTRAFRAME && sampleheader.mediasubtype <= (Int16)VideoSubTypeEnum.MPEG4SPECIALINTRAFRAMEREDEYE)
                        {
                            decmediasamplebuffer = mpeg4decoder.DecodeMPEGSample(cSample.HEADERSIZE, sampleheader.mediasubtype, sampleheader.flags, plainmediasamplebuffer, plainmediasamplelength, 0, ref width, ref height);
                        }
                        else if (sampleheader.mediasubtype >= (Int16)VideoSubTypeEnum.H264INTRAFRAMENORMAL && sampleheader.mediasubtype <= (Int16)VideoSubTypeEnum.H264INTRAFRAMESPECIALJPEG)
                        {
                            decmediasamplebuffer = h264decoder.DecodeMPEGSample(cSample.HEADERSIZE, sampleheader.mediasubtype, sampleheader.flags, plainmediasamplebuffer, plainmediasamplelength, 0, ref width, ref height);
                        }

                        if (decmediasamplebuffer == null)
                        {
                            exportresult = -2;
                            return;
                        }

                        if (sampleheader.mediasubtype == (Int16)VideoSubTypeEnum.INTRAFRAMERAW)
                        {
                            localstream = new System.IO.MemoryStream(decmediasamplebuffer, cSample.HEADERSIZE, plainmediasamplelength - cSample.HEADERSIZE);
                        }
                        else
                        {
                            localstream = new System.IO.MemoryStream(decmediasamplebuffer);
                        }

                        try
                        {
                            image = new Bitmap(localstream);
                        }
                        catch (Exception)
                        {
                            exportresult = -2;
                            return;
                        }

                        // Matches the conversion done in preload, so an 8-bit frame ends up in the
                        // 24-bit format that writebitmap compares against.
                        if (image.PixelFormat == PixelFormat.Format8bppIndexed)
                        {
                            Bitmap temp = convert8bppbitmap(image);
                            image.Dispose();
                            image = temp;
                        }

                        Int64 timestamp;

                        // A non-negative relative timestamp selects the absolute one; otherwise
                        // the relative value is negated and used as the time for the date text.
                        if (sampletimestamprelativeprev >= 0)
                        {
                            timestamp = sampletimestampabsoluteprev;
                        }
                        else
                        {
                            timestamp = -sampletimestamprelativeprev;
                        }

                        // Masks and the date are drawn while the image is still upright, before
                        // the flip below.
                        if (masks != null)
                        {
                            rendermasks(image, masks);
                        }

                        if (includedate > -1)
                        {
                            renderdatetime(image, timestamp, includedate, datecolor);
                        }

                        // Rotating 180 degrees and then mirroring horizontally is a vertical flip.
                        // The stream format declares a positive biHeight, which is read as rows
                        // stored bottom-up.
                        image.RotateFlip(RotateFlipType.Rotate180FlipX);

                        Int64 gapticks;

                        // Reads sample headers from position until a sample is found that is not
                        // audio and not behind the clock. Audio is exported along the way, and
                        // video behind the clock is decoded and dropped. position moves past each
                        // sample by its specialdatasize.
                        do
                        {
                            // Polls the cancel event without waiting; a set event ends the export
                            // with -1.
                            break_detected = breakhandle.WaitOne(0, false);
                            if (break_detected == true)
                            {
                                exportresult = -1;
                                break;
                            }
                            else if (position >= length)
                            {
                                position++;
                                exportresult = 0;
                                break;
                            }

                            try
                            {
                                mediastream.Seek(position, System.IO.SeekOrigin.Begin);
                                result = mediastream.Read(buffer, 0, cSample.HEADERSIZE);
                            }
                            catch (Exception)
                            {
                                result = 0;
                            }

                            if (result < cSample.HEADERSIZE)
                            {
                                exportresult = -2;
                                break;
                            }

                            sampleheader = cSample.FromHeader(buffer, true, 1);

                            if (sampleheader == null)
                            {
                                exportresult = -2;
                                break;
                            }

                            sampletimestampabsolute = sampleheader.absolutetimestamp;
                            sampletimestamprelative = sampleheader.relativetimestamp;

                            // Only audio of the preloaded subtype is exported, and only when
                            // preload found a rate.
                            if ((sampleheader.mediatype == (Int16)MediaTypeEnum.AUDIOTYPE) && (sampleheader.mediasubtype == (Int16)firstaudiosubtype) && (firstaudiosamplerate > 0))
                            {
                                switch (includeaudio)
                                {
                                    case 0:
                                        break;

                                    case 1:
                                        try
                                        {
                                            result = mediastream.Read(sampleheader.samplebuffer, cSample.HEADERSIZE, (sampleheader.specialdatasize - cSample.HEADERSIZE));
                                        }
                                        catch (Exception)
                                        {
                                            result = 0;
                                        }

                                        if (result < (sampleheader.specialdatasize - cSample.HEADERSIZE))
                                        {
                                            exportresult = -2;
                                            break;
                                        }

                                        // Audio decryption follows the same rule as video: the
                                        // decrypted plain length comes from header.size.
                                        if (sampleheader.isencrypted)
                                        {
                                            if (decryptor == null)
                                            {
                                                exportresult = -2;
                                                break;
                                            }

                                            plainmediasamplebuffer = decryptor.DecryptSampleData(sampleheader.samplebuffer, sampleheader.specialdatasize, sampleheader.size);

                                            if (plainmediasamplebuffer == null)
                                            {
                                                exportresult = -2;
                                                break;
                                            }

                                            plainmediasamplelength = sampleheader.size;
                                        }
                                        else
                                        {
                                            plainmediasamplebuffer = sampleheader.samplebuffer;
                                            plainmediasamplelength = sampleheader.specialdatasize;
                                        }

                                        if (audiopcmdatasize > 0)
                                        {
                                            // Ticks of source time not yet covered by written
                                            // audio blocks. Block duration follows from 16-bit
                                            // mono PCM at firstaudiosamplerate. At 8000 Hz a
                                            // 480-byte block is 30
                                            // ms = 300000 ticks, so a 950000-tick gap gives 3
                                            // silent blocks.
                                            gapticks = sampletimestampabsolute - sampletimestampfirst - ((Int64)audioframecounterex * audiopcmdatasize * 5000000 / firstaudiosamplerate);
                                            // Whole silent blocks needed to cover the gap; a gap
                                            // of less than one block, or a negative one, gives 0,
                                            // and the loop below then writes nothing.
                                            Int32 fillerframecount = (Int32)(gapticks / ((Int64)audiopcmdatasize * 5000000 / firstaudiosamplerate));

                                            if (fillerframecount > 0)
                                            {
                                                // The decode buffer is reused for silence, so it is
                                                // zeroed only when filler blocks are actually
                                                // written.
                                                if (audiodecsamplebuffer == null)
                                                {
                                                    audiodecsamplebuffer = new Byte[audiopcmdatasize];
                                                }

                                                for (Int32 d = 0; d < audiopcmdatasize; d++)
                                                {
                                                    audiodecsamplebuffer[d] = 0;
                                                }
                                            }

                                            for (Int32 d = 0; d < fillerframecount; d++)
                                            {
                                                // AVI audio positions count 16-bit samples, so block
                                                // n starts at n times half the block size. With
                                                // 480-byte blocks, block 3 starts at sample 720 and
                                                // holds 240 samples.
                                                audioresult = cAvi.AVIStreamWrite(audiostreamhandle, audioframecounterex * (audiopcmdatasize / 2), audiopcmdatasize / 2, audiodecsamplebuffer, audiopcmdatasize, 0, 0, 0);
                                                audioframecounterex++;
                                            }
                                        }

                                        // Subtypes numbered at or above PCMMONO go to the sound
                                        // decoder, which returns a new buffer. Its length fixes
                                        // the block size on the first block, and a later block of
                                        // another length is dropped.
                                        if (sampleheader.mediasubtype >= (Int16)AudioSubTypeEnum.PCMMONO)
                                        {
                                            audioresult = -1;

                                            audiodecsamplebuffer = audiodsounddecoder.DecodeAudioSample(plainmediasamplebuffer, plainmediasamplelength);

                                            if (audiodecsamplebuffer != null)
                                            {
                                                if (audiopcmdatasize == 0)
                                                {
                                                    audiopcmdatasize = audiodecsamplebuffer.Length;
                                                    audioresult = 0;
                                                }
                                                else
                                                {
                                                    if (audiopcmdatasize == audiodecsamplebuffer.Length)
                                                    {
                                                        audioresult = 0;
                                                    }
                                                }
                                            }
                                        }
                                        else
                                        {
                                            Int32 audiosamplespace = 0;
                                            Int32 audiodecodeindicator = 0;
                                            audioresult = -1;

                                            // The decoded block size per subtype is 480 bytes for
                                            // MULAW, 960 for ALAW and 1280 for ADPCM. Other
                                            // subtypes below PCMMONO leave it at 0 and are not
                                            // decoded.
                                            switch (sampleheader.mediasubtype)
                                            {
                                                case (Int16)AudioSubTypeEnum.MULAW:
                                                    audiosamplespace = 480;
                                                    break;

                                                case (Int16)AudioSubTypeEnum.ALAW:
                                                    audiosamplespace = 960;
                                                    break;

                                                case (Int16)AudioSubTypeEnum.ADPCM:
                                                    audiosamplespace = 1280;
                                                    break;
                                            }

                                            // The first block opens the codec and fixes the block
                                            // size. A later block is only decoded when its size
                                            // matches.
                                            if (audiopcmdatasize == 0)
                                            {
                                                if (audiosamplespace > 0)
                                                {
                                                    audiowavedecoder.OpenCodecs(sampleheader.mediasubtype, UNSYNCAUDIOSAMPLEDATASIZE);
                                                    audiopcmdatasize = audiosamplespace;
                                                    audiodecsamplebuffer = new Byte[audiopcmdatasize];
                                                    audiodecodeindicator = 1;
                                                }
                                            }
                                            else
                                            {
                                                if (audiopcmdatasize == audiosamplespace)
                                                {
                                                    audiodecodeindicator = 1;
                                                }
                                            }

                                            if (audiodecodeindicator == 1)
                                            {
                                                if (audiodecsamplebuffer == null)
                                                {
                                                    audiodecsamplebuffer = new Byte[audiopcmdatasize];
                                                }

                                                // The codec writes into audiodecsamplebuffer.
                                                // GC.KeepAlive keeps the input array reachable until
                                                // the call returns.
                                                audioresult = audiowavedecoder.DecodeAudioSample2(plainmediasamplebuffer, plainmediasamplelength, audiodecsamplebuffer);
                                                GC.KeepAlive(plainmediasamplebuffer);
                                            }
                                        }

                                        // Only a block decoded with result 0 is written, and only
                                        // then does the block count grow.
                                        if (audioresult == 0)
                                        {
                                            audioresult = cAvi.AVIStreamWrite(audiostreamhandle, this.audioframecounterex * (audiopcmdatasize / 2), audiopcmdatasize / 2, audiodecsamplebuffer, audiopcmdatasize, 0, 0, 0);
                                            this.audioframecounterex++;
                                        }

                                        break;

                                    case 2:
                                        // The wave file is created on the first matching audio
                                        // sample. A failure sets audiocode to -1, and audio is
                                        // then skipped for the rest of the export.
                                        if (audiocode == 0)
                                        {
                                            audioresult = createaudiofile();

                                            if (audioresult == 0)
                                            {
                                                audiocode = 1;
                                            }
                                            else
                                            {
                                                audiocode = -1;
                                            }
                                        }

                                        if (audiocode > 0)
                                        {
                                            try
                                            {
                                                result = mediastream.Read(sampleheader.samplebuffer, cSample.HEADERSIZE, (sampleheader.specialdatasize - cSample.HEADERSIZE));
                                            }
                                            catch (Exception)
                                            {
                                                result = 0;
                                            }

                                            if (result < (sampleheader.specialdatasize - cSample.HEADERSIZE))
                                            {
                                                exportresult = -2;
                                            }
                                            else
                                            {
                                                if (sampleheader.isencrypted)
                                                {
                                                    if (decryptor == null)
                                                    {
                                                        exportresult = -2;
                                                        break;
                                                    }

                                                    plainmediasamplebuffer = decryptor.DecryptSampleData(sampleheader.samplebuffer, sampleheader.specialdatasize, sampleheader.size);

                                                    if (plainmediasamplebuffer == null)
                                                    {
                                                        exportresult = -2;
                                                        break;
                                                    }

                                                    plainmediasamplelength = sampleheader.size;
                                                }
                                                else
                                                {
                                                    plainmediasamplebuffer = sampleheader.samplebuffer;
                                                    plainmediasamplelength = sampleheader.specialdatasize;
                                                }

                                                if (audiopcmdatasize > 0)
                                                {
                                                    // Same gap computation as the AVI audio path: a
                                                    // block of audiopcmdatasize bytes counts as
                                                    // audiopcmdatasize / 2 samples at firstaudiosamplerate.
                                                    // At 8000 Hz a 960-byte block counts as 60 ms = 600000 ticks.
                                                    gapticks = sampletimestampabsolute - sampletimestampfirst - (Int64)audioframecounterex * audiopcmdatasize * (Int64)5000000 / firstaudiosamplerate;
                                                    Int32 fillerframecount = (Int32)(gapticks / ((Int64)audiopcmdatasize * 5000000 / firstaudiosamplerate));

                                                    if (fillerframecount > 0)
                                                    {
                                                        if (audiodecsamplebuffer == null)
                                                        {
                                                            audiodecsamplebuffer = new Byte[audiopcmdatasize];
                                                        }

                                                        for (Int32 c = 0; c < audiopcmdatasize; c++)
                                                        {
                                                            audiodecsamplebuffer[c] = 0;
                                                        }
                                                    }

                                                    for (Int32 c = 0; c < fillerframecount; c++)
                                                    {
                                                        // Each filler block goes through writeaudiosample,
                                                        // which also advances audioframecounterex, so the
                                                        // gap arithmetic sees the silence.
                                                        writeaudiosample(audiodecsamplebuffer, audiopcmdatasize);
                                                    }
                                                }

                                                if (sampleheader.mediasubtype >= (Int16)AudioSubTypeEnum.PCMMONO)
                                                {
                                                    audioresult = -1;

                                                    audiodecsamplebuffer = audiodsounddecoder.DecodeAudioSample(plainmediasamplebuffer, plainmediasamplelength);

                                                    if (audiodecsamplebuffer != null)
                                                    {
                                                        if (audiopcmdatasize == 0)
                                                        {
                                                            audiopcmdatasize = audiodecsamplebuffer.Length;
                                                            audioresult = 0;
                                                        }
                                                        else
                                                        {
                                                            if (audiopcmdatasize == audiodecsamplebuffer.Length)
                                                            {
                                                                audioresult = 0;
                                                            }
                                                        }
                                                    }
                                                }
                                                else
                                                {
                                                    Int32 audiosamplespace = 0;
                                                    Int32 audiodecodeindicator = 0;
                                                    audioresult = -1;

                                                    switch (sampleheader.mediasubtype)
                                                    {
                                                        case (Int16)AudioSubTypeEnum.MULAW:
                                                            audiosamplespace = 480;
                                                            break;

                                                        case (Int16)AudioSubTypeEnum.ALAW:
                                                            audiosamplespace = 960;
                                                            break;

                                                        case (Int16)AudioSubTypeEnum.ADPCM:
                                                            audiosamplespace = 1280;
                                                            break;
                                                    }

                                                    if (audiopcmdatasize == 0)
                                                    {
                                                        if (audiosamplespace > 0)
                                                        {
                                                            audiowavedecoder.OpenCodecs(sampleheader.mediasubtype, UNSYNCAUDIOSAMPLEDATASIZE);
                                                            audiopcmdatasize = audiosamplespace;
                                                            audiodecsamplebuffer = new Byte[audiopcmdatasize];
                                                            audiodecodeindicator = 1;
                                                        }
                                                    }
                                                    else
                                                    {
                                                        if (audiopcmdatasize == audiosamplespace)
                                                        {
                                                            audiodecodeindicator = 1;
                                                        }
                                                    }

                                                    if (audiodecodeindicator == 1)
                                                    {
                                                        if (audiodecsamplebuffer == null)
                                                        {
                                                            audiodecsamplebuffer = new Byte[audiopcmdatasize];
                                                        }

                                                        audioresult = audiowavedecoder.DecodeAudioSample2(plainmediasamplebuffer, plainmediasamplelength, audiodecsamplebuffer);
                                                        GC.KeepAlive(plainmediasamplebuffer);
                                                    }
                                                }

                                                if (audioresult == 0)
                                                {
                                                    // Appends the decoded block to the wave data; the
                                                    // header's size fields are set in closeavifile.
                                                    writeaudiosample(audiodecsamplebuffer, audiopcmdatasize);
                                                }
                                            }
                                        }

                                        break;
                                }
                            }

                            // A sample is behind the clock when its time since the first video
                            // sample is below the output clock.
                            samplebehindclock = (sampletimestampabsolute - sampletimestampfirst < localsamplestamp);

                            // Compressed video behind the clock is read and decoded but never
                            // shown, so the decoder sees every frame before the one shown next.
                            // Raw frames behind the clock are skipped without being read.
                            if (samplebehindclock == true && sampleheader.mediatype == (Int16)MediaTypeEnum.VIDEOTYPE && sampleheader.mediasubtype > (Int16)VideoSubTypeEnum.INTRAFRAMERAW)
                            {
                                try
                                {
                                    result = mediastream.Read(sampleheader.samplebuffer, cSample.HEADERSIZE, (sampleheader.specialdatasize - cSample.HEADERSIZE));
                                }
                                catch (Exception)
                                {
                                    result = 0;
                                }

                                if (result < (sampleheader.specialdatasize - cSample.HEADERSIZE))
                                {
                                    exportresult = -2;
                                    break;
                                }

                                if (sampleheader.isencrypted)
                                {
                                    if (decryptor == null)
                                    {
                                        exportresult = -2;
                                        break;
                                    }

                                    plainmediasamplebuffer = decryptor.DecryptSampleData(sampleheader.samplebuffer, sampleheader.specialdatasize, sampleheader.size);

                                    if (plainmediasamplebuffer == null)
                                    {
                                        exportresult = -2;
                                        break;
                                    }

                                    plainmediasamplelength = sampleheader.size;
                                }
                                else
                                {
                                    plainmediasamplebuffer = sampleheader.samplebuffer;
                                    plainmediasamplelength = sampleheader.specialdatasize;
                                }

                                if (sampleheader.mediasubtype >= (Int16)VideoSubTypeEnum.MPEG4INTRAFRAME && sampleheader.mediasubtype <= (Int16)VideoSubTypeEnum.MPEG4SPECIALINTRAFRAMEREDEYE)
                                {
                                    decmediasamplebuffer = mpeg4decoder.DecodeMPEGSample(cSample.HEADERSIZE, sampleheader.mediasubtype, sampleheader.flags, plainmediasamplebuffer, plainmediasamplelength, 0, ref width, ref height);
                                }
                                else if (sampleheader.mediasubtype >= (Int16)VideoSubTypeEnum.H264INTRAFRAMENORMAL && sampleheader.mediasubtype <= (Int16)VideoSubTypeEnum.H264INTRAFRAMESPECIALJPEG)
                                {
                                    decmediasamplebuffer = h264decoder.DecodeMPEGSample(cSample.HEADERSIZE, sampleheader.mediasubtype, sampleheader.flags, plainmediasamplebuffer, plainmediasamplelength, 0, ref width, ref height);
                                }
                            }

                            position = position + sampleheader.specialdatasize;

                            // Progress is the share of the range read, rounded and capped at 100.
                            // For example, 512 bytes of 2048 gives 25.
                            localprogress = (Int32)Math.Round((Double)(position) / (Double)(length) * 100.0);

                            if (localprogress > 100)
                            {
                                localprogress = 100;
                            }

                            // Raised only when the rounded value grows, so each percentage is
                            // reported once.
                            if (localprogress > prevprogress)
                            {
                                prevprogress = localprogress;

                                numericeventargs.number = prevprogress;
                                OnProgress(numericeventargs);
                            }
                        } while (samplebehindclock == true || sampleheader.mediatype == (Int16)MediaTypeEnum.AUDIOTYPE);

                        // Cancellation (-1) and read or decode errors (-2) stop here without
                        // writing the held frame.
                        if (exportresult != 0)
                        {
                            return;
                        }

                        // The header that ended the scan becomes the next sample to decode once
                        // the clock reaches its time.
                        sampletimestampabsoluteprev = sampletimestampabsolute;
                        sampletimestamprelativeprev = sampletimestamprelative;
                    }

                    // Writes the held image once per output tick. When no new sample was due, the
                    // same frame repeats, which keeps the AVI running at the requested rate.
                    result = writebitmap(image);

                    if (result != 0)
                    {
                        exportresult = -2;
                        return;
                    }

                    localsamplestamp = localsamplestamp + frameratelag;
                } while (position <= length);

                exportresult = 0;
            }
            finally
            {
                if (image != null)
                {
                    image.Dispose();
                    image = null;
                }

                if (localstream != null)
                {
                    localstream.Close();
                    localstream = null;
                }

                // The finally always closes files and streams, then raises Exported with exportresult:
                // 0 finished, -1 cancelled, -2 read/decode/write error.
                safefileclose(mediastream);
                closeavifile();

                numericeventargs.number = exportresult;
                OnExported(numericeventargs);

                // Cleared only after Exported has run, and the exit event is set last, so Close
                // returns only after the handlers and all file closing are done.
                exportrunning = false;
                exitthreadhandle.Set();
            }
        }

        /// <summary>
        /// Starts the AVIFile library and creates or opens the output for writing. On failure the
        /// library is exited again, and the non-zero result is returned.
        /// </summary>
        private Int32 createavifile(String output)
        {
            cAvi.AVIFileInit();
            Int32 result = cAvi.AVIFileOpen(ref avifile, output, cAvi.OF_WRITE | cAvi.OF_CREATE, 0);

            if (result != 0)
            {
                cAvi.AVIFileExit();
            }

            return result;
        }

        /// <summary>
        /// Describes the uncompressed video stream. With dwScale 1 and dwRate equal to framerate,
        /// each frame lasts 1/framerate seconds. rcFrame spans the first frame's size. On failure
        /// the file is released and the library exited.
        /// </summary>
        private Int32 createvideostream(Int32 framerate, Int32 width, Int32 height)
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
            aviinfo.rcFrame.bottom = (UInt32)height;
            aviinfo.rcFrame.right = (UInt32)width;
            aviinfo.dwEditCount = 0;
            aviinfo.dwFormatChangeCount = 0;

            // The name field is given a 64-element array before the call.
            aviinfo.szName = new UInt16[64];

            Int32 result = cAvi.AVIFileCreateStream(avifile, out streamhandle, ref aviinfo);

            if (result != 0)
            {
                cAvi.AVIFileRelease(avifile);
                cAvi.AVIFileExit();
            }

            return result;
        }

        /// <summary>
        /// Adds a 16-bit mono PCM stream at the preloaded rate. At 8000 Hz that means 16000 bytes
        /// per second in 2-byte samples. Each failure path releases the audio, compressed and raw
        /// video streams and the file, then exits the library.
        /// </summary>
        private Int32 createaudiostream()
        {
            aviinfo = new cAvi.AVISTREAMINFO();
            aviinfo.fccType = cAvi.mmioStringToFOURCC("auds", 0);
            aviinfo.dwScale = 2; //bits per sample * channels / 8 = 16 * 1 / 8 = 2
            aviinfo.dwRate = firstaudiosamplerate * 2; //sample average bytes per second rate
            aviinfo.dwQuality = -1;
            aviinfo.dwSampleSize = 2; //bits per sample * channels / 8 = 2

            aviinfo.szName = new UInt16[64];

            Int32 result = cAvi.AVIFileCreateStream(avifile, out audiostreamhandle, ref aviinfo);

            if (result != 0)
            {
                cAvi.AVIStreamRelease(compressedstreamhandle);
                cAvi.AVIStreamRelease(streamhandle);
                cAvi.AVIFileRelease(avifile);
                cAvi.AVIFileExit();
                return result;
            }

            cAvi.PCMWAVEFORMAT wavformat = new cAvi.PCMWAVEFORMAT();
            wavformat.wFormatTag = 1; //WAVE_FORMAT_PCM
            wavformat.nChannels = 1;
            wavformat.nSamplesPerSec = firstaudiosamplerate;
            wavformat.nAvgBytesPerSec = firstaudiosamplerate * 2; //sample average bytes per second rate
            wavformat.nBlockAlign = 2; //channels * bits per sample / 8 = 1 * 16 / 8 = 2
            wavformat.wBitsPerSample = 16;
            wavformat.cbSize = 0;

            // The stream format matches the blocks the worker writes: one channel, 16 bits, at
            // firstaudiosamplerate.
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
        /// Writes a 44-byte PCM wave header with the same format as createaudiostream. The two
        /// length fields are written as 0: one at offset 4, and one at offset 40, whose position is
        /// stored in audiodataoffset. closeavifile fills both in. The fixed 32-bit constants are
        /// written as they stand. Returns 0, or -1 after closing the file.
        /// </summary>
        private Int32 createaudiofile()
        {
            try
            {
                audiostream = new System.IO.FileStream(audiooutput, System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.ReadWrite, System.IO.FileShare.None);
            }
            catch (Exception)
            {
                return -1;
            }

            Int32 result;

            try
            {
                // Each field is written in the byte order of BitConverter. The 16 is the byte
                // count of the format fields that follow: format tag 1, one channel, the rate, the
                // byte rate, a block size of 2, and 16 bits.
                audiostream.Write(BitConverter.GetBytes(1179011410), 0, 4);
                audiostream.Write(BitConverter.GetBytes(0), 0, 4);
                audiostream.Write(BitConverter.GetBytes(1163280727), 0, 4);
                audiostream.Write(BitConverter.GetBytes(544501094), 0, 4);
                audiostream.Write(BitConverter.GetBytes(16), 0, 4);
                audiostream.Write(BitConverter.GetBytes((Int16)1), 0, 2);
                audiostream.Write(BitConverter.GetBytes((Int16)1), 0, 2);
                audiostream.Write(BitConverter.GetBytes(firstaudiosamplerate), 0, 4);
                audiostream.Write(BitConverter.GetBytes(firstaudiosamplerate * 2), 0, 4);
                audiostream.Write(BitConverter.GetBytes((Int16)2), 0, 2);
                audiostream.Write(BitConverter.GetBytes((Int16)16), 0, 2);
                audiostream.Write(BitConverter.GetBytes(1635017060), 0, 4);
                // Equals 40 here, because the header written so far adds up to 40 bytes.
                audiodataoffset = (Int32)audiostream.Position;
                audiostream.Write(BitConverter.GetBytes(0), 0, 4);
                result = 0;
            }
            catch (Exception)
            {
                result = -1;
            }

            if (result < 0)
            {
                safefileclose(audiostream);
            }

            return result;
        }

        /// <summary>
        /// Wraps the raw video stream in a compressed stream using the codec named by fcchandler at
        /// the given quality. It then gives that stream the uncompressed format of the first frame
        /// as input format. Each failure releases the streams made so far and the file, exits the
        /// library, and returns the non-zero result.
        /// </summary>
        private Int32 createcompression(UInt32 fcchandler, Int32 quality)
        {
            Int32 result;

            cAvi.AVICOMPRESSOPTIONS_CLASS clavicompress = new cAvi.AVICOMPRESSOPTIONS_CLASS();
            clavicompress.fccType = (UInt32)cAvi.streamtypeVIDEO;
            clavicompress.lpParms = System.IntPtr.Zero;
            clavicompress.cbParms = 0;
            clavicompress.lpFormat = System.IntPtr.Zero;
            clavicompress.cbFormat = 0;
            clavicompress.fccHandler = fcchandler;
            clavicompress.dwQuality = (UInt32)quality;

            cAvi.AVICOMPRESSOPTIONS avicompress = clavicompress.ToStruct();

            result = cAvi.AVIMakeCompressedStream(out compressedstreamhandle, streamhandle, ref avicompress, 0);

            if (result != 0)
            {
                cAvi.AVIStreamRelease(streamhandle);
                cAvi.AVIFileRelease(avifile);
                cAvi.AVIFileExit();
                return result;
            }

            cAvi.BITMAPINFOHEADER bmpheader = new cAvi.BITMAPINFOHEADER();
            bmpheader.biSize = Marshal.SizeOf(bmpheader); //40
            bmpheader.biWidth = this.firstwidth;
            bmpheader.biHeight = this.firstheight;
            bmpheader.biPlanes = 1;
            bmpheader.biBitCount = this.firstbitsperpixel;
            bmpheader.biSizeImage = this.firstframesize;

            result = cAvi.AVIStreamSetFormat(compressedstreamhandle, 0, ref bmpheader, bmpheader.biSize);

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
        /// Frames whose size or pixel format differ from the first frame are skipped with result 0,
        /// without advancing the frame counter. Otherwise it locks the pixels read-only and writes
        /// Stride times Height bytes as frame framecounter. The lock is released on both paths.
        /// </summary>
        private Int32 writebitmap(Bitmap bmp)
        {
            if (bmp.Width != this.firstwidth || bmp.Height != this.firstheight || bmp.PixelFormat != this.firstformat)
            {
                return 0;
            }

            Int32 result;
            BitmapData bits = bmp.LockBits(new Rectangle(new Point(0, 0), bmp.Size), ImageLockMode.ReadOnly, bmp.PixelFormat);

            // One frame per call. The AVI frame index, not a timestamp, decides where it lands, so
            // timing comes only from how often the worker calls this.
            result = cAvi.AVIStreamWrite(compressedstreamhandle, this.framecounter, 1, bits.Scan0, bits.Stride * bits.Height, 0, 0, 0);

            if (result != 0)
            {
                bmp.UnlockBits(bits);
                return result;
            }

            this.framecounter++;

            bmp.UnlockBits(bits);

            return 0;
        }

        /// <summary>
        /// Write errors are ignored, and the block counter still grows. This keeps the gap
        /// arithmetic and the final data length in step with the number of blocks handed in.
        /// </summary>
        private Int32 writeaudiosample(Byte[] audio, Int32 audiolength)
        {
            try
            {
                audiostream.Write(audio, 0, audiolength);
            }
            catch (Exception)
            {
            }
            
            this.audioframecounterex++;
            return 0;
        }

        /// <summary>
        /// Runs from the worker's finally block. For a created wave file it patches the two size
        /// fields: with 100 blocks of 480 bytes, the file is 48044 bytes, offset 4 gets 48036 and
        /// the data field gets 48000. It then releases the audio stream when one exists, the
        /// compressed stream before the stream it wraps, and the file, and exits the library.
        /// </summary>
        private void closeavifile()
        {
            if (audiocode > 0)
            {
                try
                {
                    audiostream.Seek(4, System.IO.SeekOrigin.Begin);
                    audiostream.Write(BitConverter.GetBytes((Int32)(audiostream.Length - 8)), 0, 4);
                    audiostream.Seek(audiodataoffset, System.IO.SeekOrigin.Begin);
                    audiostream.Write(BitConverter.GetBytes(audioframecounterex * audiopcmdatasize), 0, 4);
                }
                catch (Exception)
                {
                }

                try
                {
                    audiostream.Close();
                }
                catch (Exception)
                {
                }
            }

            if (audiostreamhandle != IntPtr.Zero)
            {
                cAvi.AVIStreamRelease(audiostreamhandle);
            }

            cAvi.AVIStreamRelease(compressedstreamhandle);
            cAvi.AVIStreamRelease(streamhandle);
            cAvi.AVIFileRelease(avifile);
            cAvi.AVIFileExit();
        }

        /// <summary>
        /// Draws the sample time, read as a UTC FILETIME in 100-ns ticks and shown in local time.
        /// Day and month are not padded, while the time fields are padded to two digits. The
        /// position is computed once, from the first frame's text: location 0 is top right, 1
        /// bottom right, 2 bottom left and 3 top left. Offsets are 20 pixels from the right edge,
        /// 10 from the top or left, and the text height plus 5 from the bottom.
        /// </summary>
        private void renderdatetime(Bitmap image, Int64 timestamp, Int32 location, Color forecolor)
        {
            DateTime dt, ldt;
            String datetimestamp;

            dt = DateTime.FromFileTimeUtc(timestamp);
            ldt = dt.ToLocalTime();

            datetimestamp = "" + ldt.Day + "." + ldt.Month + "." + ldt.Year + " ";
            datetimestamp += ldt.Hour.ToString().PadLeft(2, '0') + ":" + ldt.Minute.ToString().PadLeft(2, '0') + ":" + ldt.Second.ToString().PadLeft(2, '0');
            Graphics imagegraphics = Graphics.FromImage(image);
            imagegraphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality;

            Brush foregroundbrush = new SolidBrush(forecolor);
            // datesize is the font size in points, the default unit of this Font constructor.
            Font font = new Font("Arial", datesize, FontStyle.Bold);

            if (datex == -1)
            {
                switch (location)
                {
                    case 0:
                        // Right-aligned text leaves 20 pixels at the right edge and is clamped to
                        // 0 when wider than the image. For example, 200-pixel text on a 640-pixel
                        // frame starts at 420.
                        datex = image.Width - (Int32)imagegraphics.MeasureString(datetimestamp, font).Width - 20;
                        if (datex < 0)
                        {
                            datex = 0;
                        }
                        datey = 10;
                        break;

                    case 1:
                        datex = image.Width - (Int32)imagegraphics.MeasureString(datetimestamp, font).Width - 20;
                        if (datex < 0)
                        {
                            datex = 0;
                        }
                        datey = image.Height - (Int32)font.GetHeight() - 5;
                        if (datey < 0)
                        {
                            datey = 0;
                        }
                        break;

                    case 2:
                        datex = 10;
                        datey = image.Height - (Int32)font.GetHeight() - 5;
                        if (datey < 0)
                        {
                            datey = 0;
                        }
                        break;

                    case 3:
                        datex = 10;
                        datey = 10;
                        break;
                }
            }

            imagegraphics.DrawString(datetimestamp, font, foregroundbrush, datex, datey);

            font.Dispose();
            foregroundbrush.Dispose();
            imagegraphics.Dispose();
        }

        /// <summary>
        /// Redraws an 8-bit indexed bitmap onto a new 24-bit RGB bitmap of the same pixel size. The
        /// caller still owns the source and disposes it.
        /// </summary>
        private Bitmap convert8bppbitmap(Bitmap bmp)
        {
            Bitmap newbitmap = new Bitmap(bmp.Width, bmp.Height, PixelFormat.Format24bppRgb);
            Graphics g = Graphics.FromImage(newbitmap);
            g.DrawImage(bmp, 0, 0);
            g.Dispose();
            return newbitmap;
        }

        /// <summary>
        /// Fills every non-empty mask with solid black, after scaling it to the image size with
        /// getabsoluterectangle.
        /// </summary>
        private void rendermasks(Bitmap image, RectangleF[] masks)
        {
            Graphics g = Graphics.FromImage(image);
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighSpeed;

            foreach (RectangleF mask in masks)
            {
                if (!mask.IsEmpty)
                {
                    Rectangle r = getabsoluterectangle(mask, image.Width, image.Height);
                    g.FillRectangle(Brushes.Black, r);
                }
            }

            g.Dispose();
        }

        /// <summary>
        /// Scales a rectangle given in fractions of the image to pixels. Convert.ToInt32 rounds
        /// halves to even. For example, X 0.25 and Width 0.5 on a 640-pixel-wide image give X 160
        /// and Width 320.
        /// </summary>
        private Rectangle getabsoluterectangle(RectangleF source, Int32 width, Int32 height)
        {
            Rectangle dest = Rectangle.Empty;
            dest.X = Convert.ToInt32(source.X * width);
            dest.Width = Convert.ToInt32(source.Width * width);
            dest.Y = Convert.ToInt32(source.Y * height);
            dest.Height = Convert.ToInt32(source.Height * height);
            return dest;
        }
    }
}
