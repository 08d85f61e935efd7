/*
 * Declares the dispatch-only outgoing interface through which a COM source delivers AudioData
 * callbacks, each carrying a 64-bit value and a size.
 */
namespace atsaudio {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    [InterfaceType(ComInterfaceType.InterfaceIsIDispatch)]
    [GuidAttribute("437864BA-9D82-4ED2-BC24-FDD9512C0146")]
    [TypeLibType(TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface _IAudioPlayerEvents {
        
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void AudioData([In()] long data, [In()] int datasize);
    }
}
