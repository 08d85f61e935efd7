/*
 * Declares the managed view of a dual COM interface with methods for opening and closing output,
 * codecs and input, rendering and decoding samples, setting volume and playback rate, and
 * resetting. Every method is InternalCall, so the runtime forwards each call to the underlying COM
 * object instead of running managed code.
 */
namespace atsaudio {
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    
    
    /// <summary>
    /// FDual and FDispatchable let callers reach the interface either through its vtable or through
    /// IDispatch, using the DispIds below.
    /// </summary>
    [GuidAttribute("ADE37F2E-B8EA-48AB-B358-64534267AE3E")]
    [TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FDispatchable)]
    [ComImport()]
    public interface IAudioPlayer {
        
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int OpenOut([In()] int type, [In()] int sampledatasize);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CloseOut();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int RenderAudioSample([In()] [MarshalAs(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] sampledata, [In()] int samplesize);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int SetVolume([In()] int leftvolumelevel, [In()] int rightvolumelevel);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int SetPlaybackRate([In()] int nominator, [In()] int denominator);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int DecodeAudioSample2([In()] [MarshalAs(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] sampledata, [In()] int samplesize, [In()] [Out()] [MarshalAs(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] pcmdata);
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Reset();
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int OpenCodecs([In()] int type, [In()] int sampledatasize);
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CloseCodecs();
        
        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        int OpenIn([In()] int type, [In()] int sampledatasize);
        
        [DispId(21)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CloseIn();
    }
}
