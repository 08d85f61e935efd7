namespace atsaudio {
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// The player's event as _IAudioPlayerEvents_EventProvider implements it: add_ and remove_
    /// methods.
    /// </summary>
    [ComVisible(false)]
    public interface _IAudioPlayerEvents_Event {
        void add_AudioData(_IAudioPlayerEvents_AudioDataEventHandler eventHandler);
        void remove_AudioData(_IAudioPlayerEvents_AudioDataEventHandler eventHandler);
    }
}
