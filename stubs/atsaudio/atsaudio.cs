// Stand-in for the COM server behind 011_atsaudio's interop files: the audio player with its wave
// codecs, under the names that its callers use. The codecs decode for real (G.711 mu-law and
// A-law, IMA ADPCM) to 16-bit PCM. Sound output and input are devices that are not here: output
// is counted (Played) and discarded, input records silence.
using System;
using System.Runtime.InteropServices;
using System.Threading;
using solrenoron;

namespace atsaudio
{
	public delegate void _IAudioPlayerEvents_AudioDataEventHandler(long data, int datasize);

	public interface CAudioPlayer
	{
		int OpenOut(int type, int sampledatasize);
		void CloseOut();
		int RenderAudioSample(byte[] sampledata, int samplesize);
		int SetVolume(int leftvolumelevel, int rightvolumelevel);
		int SetPlaybackRate(int nominator, int denominator);
		int DecodeAudioSample2(byte[] sampledata, int samplesize, byte[] pcmdata);
		void Reset();
		int OpenCodecs(int type, int sampledatasize);
		void CloseCodecs();
		int OpenIn(int type, int sampledatasize);
		void CloseIn();
		event _IAudioPlayerEvents_AudioDataEventHandler AudioData;
	}

	public class CAudioPlayerClass : CAudioPlayer
	{
		/// <summary>Size of the sample header in front of the coded audio.</summary>
		private const int HEADERSIZE = 28;
		private const int FAILED = -1;

		private static readonly int[] imaindex = { -1, -1, -1, -1, 2, 4, 6, 8 };
		private static readonly int[] imastep = {
			7, 8, 9, 10, 11, 12, 13, 14, 16, 17, 19, 21, 23, 25, 28, 31, 34, 37, 41, 45,
			50, 55, 60, 66, 73, 80, 88, 97, 107, 118, 130, 143, 157, 173, 190, 209, 230, 253, 279, 307,
			337, 371, 408, 449, 494, 544, 598, 658, 724, 796, 876, 963, 1060, 1166, 1282, 1411, 1552, 1707, 1878, 2066,
			2272, 2499, 2749, 3024, 3327, 3660, 4026, 4428, 4871, 5358, 5894, 6484, 7132, 7845, 8630, 9493, 10442, 11487, 12635, 13899,
			15289, 16818, 18500, 20350, 22385, 24623, 27086, 29794, 32767 };

		private AudioSubTypeEnum codec;
		private bool codecsopen;
		private int adpcmpredictor;
		private int adpcmindex;

		/// <summary>The coded bytes that the sound output of all players took: what a listener would hear.</summary>
		public static long Played;

		private Timer input;
		private IntPtr inputblock;
		private readonly object inputlock = new object();

		public event _IAudioPlayerEvents_AudioDataEventHandler AudioData;

		/// <summary>Opens the codec of a wave subtype (mu-law, A-law or ADPCM); 0 on success.</summary>
		public int OpenCodecs(int type, int sampledatasize)
		{
			codec = (AudioSubTypeEnum)type;
			codecsopen = (codec == AudioSubTypeEnum.MULAW || codec == AudioSubTypeEnum.ALAW || codec == AudioSubTypeEnum.ADPCM);
			adpcmpredictor = 0;
			adpcmindex = 0;
			return codecsopen ? 0 : FAILED;
		}

		public void CloseCodecs()
		{
			codecsopen = false;
		}

		/// <summary>
		/// Decodes the coded audio behind the sample header into 16-bit little-endian PCM in
		/// pcmdata, as far as pcmdata holds; 0 on success.
		/// </summary>
		public int DecodeAudioSample2(byte[] sampledata, int samplesize, byte[] pcmdata)
		{
			if (!codecsopen || sampledata == null || pcmdata == null || samplesize < HEADERSIZE || samplesize > sampledata.Length)
				return FAILED;
			int o = 0;
			for (int i = HEADERSIZE; i < samplesize; i++)
			{
				byte b = sampledata[i];
				if (codec == AudioSubTypeEnum.ADPCM)
				{
					// Low nibble first, the decoder state runs on from block to block.
					o = put(pcmdata, o, adpcm(b & 15));
					o = put(pcmdata, o, adpcm(b >> 4));
				}
				else
					o = put(pcmdata, o, codec == AudioSubTypeEnum.MULAW ? mulaw(b) : alaw(b));
			}
			return 0;
		}

		private static int put(byte[] pcmdata, int o, int sample)
		{
			if (o + 1 < pcmdata.Length)
			{
				pcmdata[o] = (byte)sample;
				pcmdata[o + 1] = (byte)(sample >> 8);
			}
			return o + 2;
		}

		private static int mulaw(byte u)
		{
			u = (byte)~u;
			int exponent = (u >> 4) & 7;
			int sample = (((u & 15) << 3) + 0x84 << exponent) - 0x84;
			return (u & 0x80) != 0 ? -sample : sample;
		}

		private static int alaw(byte a)
		{
			a ^= 0x55;
			int exponent = (a >> 4) & 7;
			int sample = exponent == 0 ? ((a & 15) << 4) + 8 : ((a & 15) << 4) + 0x108 << (exponent - 1);
			return (a & 0x80) != 0 ? sample : -sample;
		}

		private int adpcm(int nibble)
		{
			int step = imastep[adpcmindex];
			int diff = step >> 3;
			if ((nibble & 4) != 0) diff += step;
			if ((nibble & 2) != 0) diff += step >> 1;
			if ((nibble & 1) != 0) diff += step >> 2;
			adpcmpredictor += (nibble & 8) != 0 ? -diff : diff;
			adpcmpredictor = Math.Max(-32768, Math.Min(32767, adpcmpredictor));
			adpcmindex = Math.Max(0, Math.Min(88, adpcmindex + imaindex[nibble & 7]));
			return adpcmpredictor;
		}

		/// <summary>There is no sound device here: output is accepted and discarded.</summary>
		public int OpenOut(int type, int sampledatasize)
		{
			return 0;
		}

		public void CloseOut()
		{
		}

		public int RenderAudioSample(byte[] sampledata, int samplesize)
		{
			Interlocked.Add(ref Played, samplesize - HEADERSIZE);
			return 0;
		}

		public int SetVolume(int leftvolumelevel, int rightvolumelevel)
		{
			return 0;
		}

		public int SetPlaybackRate(int nominator, int denominator)
		{
			return 0;
		}

		public void Reset()
		{
		}

		/// <summary>
		/// The sound input of a wave subtype: there is no microphone here, so it records silence, a
		/// block of sampledatasize coded bytes of 8 kHz audio at a time, raised by AudioData; 0 on success.
		/// </summary>
		public int OpenIn(int type, int sampledatasize)
		{
			AudioSubTypeEnum subtype = (AudioSubTypeEnum)type;
			if (sampledatasize <= 0 || subtype < AudioSubTypeEnum.MULAW || subtype > AudioSubTypeEnum.ADPCM)
				return FAILED;
			CloseIn();
			lock (inputlock)
			{
				inputblock = Marshal.AllocHGlobal(sampledatasize);
				byte silence = subtype == AudioSubTypeEnum.MULAW ? (byte)0xFF : subtype == AudioSubTypeEnum.ALAW ? (byte)0xD5 : (byte)0;
				for (int i = 0; i < sampledatasize; i++)
					Marshal.WriteByte(inputblock, i, silence);
				// G.711 codes one sample in a byte, ADPCM two.
				int milliseconds = sampledatasize * (subtype == AudioSubTypeEnum.ADPCM ? 2 : 1) / 8;
				input = new Timer(state =>
				{
					lock (inputlock)
						if (input != null) AudioData?.Invoke(inputblock.ToInt64(), sampledatasize);
				}, null, milliseconds, milliseconds);
			}
			return 0;
		}

		public void CloseIn()
		{
			lock (inputlock)
			{
				if (input == null) return;
				input.Dispose();
				input = null;
				Marshal.FreeHGlobal(inputblock);
			}
		}
	}
}
