// Stand-in for the COM server behind 008_syvaro's interop file: the MPEG-4/H.264 video decoder
// (Cmpegviewer) and the MPEG/AC-3/AAC audio decoder and player (Cmpegplayer), under the names
// that atsdecode calls. No package served here decodes these formats and there is no sound
// device: Open reports that no decoder is there, and nothing is ever decoded (OnDecoded is not
// raised).
using System;

namespace syvaro
{
	public delegate void _ImpegviewerEvents_OnDecodedEventHandler(long PITCHEDIMAGE, long PIXELMAP, int palette);

	public delegate void _ImpegplayerEvents_OnDecodedEventHandler(long rawdata, int rawdatasize);

	public interface Cmpegviewer
	{
		int Open(int mediatypeid, long handle, byte[] mediatype, int mediatypesize, int screenx, int screeny, ref int nativewidth, ref int nativeheight);
		void Close();
		int RenderMPEGVideoSample(short sampleflags, byte[] sampledata, int sampledatasize, int sampledataoffset, long absolutetimestamp, long starttime, long stoptime);
		event _ImpegviewerEvents_OnDecodedEventHandler OnDecoded;
	}

	public interface Cmpegplayer
	{
		int Open(int formattag, int subtype, int datasize, int callbackmode);
		void Close();
		int RenderMPEGAudioSample(short sampleflags, byte[] sampledata, int sampledatasize, int sampledataoffset, long absolutetimestamp, long starttime, long stoptime);
		void SetVolume(int leftvolumelevel, int rightvolumelevel);
		void Reset();
		event _ImpegplayerEvents_OnDecodedEventHandler OnDecoded;
	}

	/// <summary>Failure code of the calls: no decoder for the format here (E_FAIL).</summary>
	internal static class Status
	{
		internal const int NODECODER = unchecked((int)0x80004005);
	}

	public class CmpegviewerClass : Cmpegviewer
	{
		public event _ImpegviewerEvents_OnDecodedEventHandler OnDecoded;

		/// <summary>No MPEG-4/H.264 decoder here: the native size stays unknown.</summary>
		public int Open(int mediatypeid, long handle, byte[] mediatype, int mediatypesize, int screenx, int screeny, ref int nativewidth, ref int nativeheight)
		{
			return Status.NODECODER;
		}

		public void Close()
		{
		}

		public int RenderMPEGVideoSample(short sampleflags, byte[] sampledata, int sampledatasize, int sampledataoffset, long absolutetimestamp, long starttime, long stoptime)
		{
			return Status.NODECODER;
		}
	}

	public class CmpegplayerClass : Cmpegplayer
	{
		public event _ImpegplayerEvents_OnDecodedEventHandler OnDecoded;

		/// <summary>No MPEG/AC-3/AAC audio decoder and no sound device here.</summary>
		public int Open(int formattag, int subtype, int datasize, int callbackmode)
		{
			return Status.NODECODER;
		}

		public void Close()
		{
		}

		public int RenderMPEGAudioSample(short sampleflags, byte[] sampledata, int sampledatasize, int sampledataoffset, long absolutetimestamp, long starttime, long stoptime)
		{
			return Status.NODECODER;
		}

		public void SetVolume(int leftvolumelevel, int rightvolumelevel)
		{
		}

		public void Reset()
		{
		}
	}
}
