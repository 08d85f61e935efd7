/*
 * Managed delegate type whose signature matches the AudioData callback exactly.
 */
namespace atsaudio {
    using System.Runtime.InteropServices;
    
    
    [ComVisible(false)]
    public delegate void _IAudioPlayerEvents_AudioDataEventHandler([In()] long data, [In()] int datasize);
}
