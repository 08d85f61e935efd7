/*
 * Connects a COM object's AudioData events to managed delegates. The event provider takes the
 * object as a connection point container, looks up the connection point when the first handler is
 * added, and advises one sink helper per handler. Each sink forwards the callbacks it receives to
 * its delegate. A Monitor lock on the provider guards the sink list and the connection point.
 * CAudioPlayerClass is the imported coclass; its extern members run on the COM object.
 */
namespace atsaudio {
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;
    using System.Collections;
    using System.Reflection;
    
    
    [TypeLibType(TypeLibTypeFlags.FHidden)]
    [ClassInterface(ClassInterfaceType.None)]
    public sealed class _IAudioPlayerEvents_SinkHelper : _IAudioPlayerEvents {
        
        /// <summary>
        /// Stays null until add_AudioData assigns it.
        /// </summary>
        public _IAudioPlayerEvents_AudioDataEventHandler m_AudioDataDelegate;
        
        /// <summary>
        /// Cookie returned by Advise; remove_AudioData passes it to Unadvise to disconnect this
        /// sink.
        /// </summary>
        public int m_dwCookie;
        
        public void AudioData(long data, int datasize) {
            // Advise runs before the delegate is stored, so a callback that arrives in that gap
            // finds null here and is dropped.
            if ((m_AudioDataDelegate != null)) {
                m_AudioDataDelegate(data, datasize);
            }
        }
        
        internal _IAudioPlayerEvents_SinkHelper() {
            m_dwCookie = 0;
            m_AudioDataDelegate = null;
        }
    }
    
    internal sealed partial class _IAudioPlayerEvents_EventProvider : _IAudioPlayerEvents_Event, IDisposable {
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink per added handler, in the order they were added; it is null before the
        /// first add and after the last removal.
        /// </summary>
        private ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// A null value means there is no connection, which makes add_AudioData call Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Runs only while no connection exists, so replacing the sink list here never discards
        /// live sinks.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint tempConnectionPoint = null;
            // Built from a fixed 16-byte array, the form the Guid(byte[]) constructor requires.
            System.Guid tempGuid = new System.Guid(new byte[] {
                        186,
                        100,
                        120,
                        67,
                        130,
                        157,
                        210,
                        78,
                        188,
                        36,
                        253,
                        217,
                        81,
                        44,
                        1,
                        70});
            m_ConnectionPointContainer.FindConnectionPoint(ref tempGuid, out tempConnectionPoint);
            m_ConnectionPoint = tempConnectionPoint;
            m_aEventSinkHelpers = new ArrayList();
        }
        
        /// <summary>
        /// Each call creates its own sink and advises it, so adding the same delegate twice gives
        /// two sinks and two calls per event.
        /// </summary>
        public void add_AudioData(_IAudioPlayerEvents_AudioDataEventHandler eventHandler) {
            // Locking on this makes add and remove run one at a time, so the list and the
            // connection point always change together.
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_ConnectionPoint == null)) {
                    Init();
                }
                _IAudioPlayerEvents_SinkHelper eventSinkHelper = new _IAudioPlayerEvents_SinkHelper();
                int cookie = 0;
                m_ConnectionPoint.Advise(eventSinkHelper, out cookie);
                eventSinkHelper.m_dwCookie = cookie;
                eventSinkHelper.m_AudioDataDelegate = eventHandler;
                // Kept in the list so remove_AudioData can find the sink and its cookie later.
                m_aEventSinkHelpers.Add(eventSinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes only the first sink whose delegate equals the handler; duplicates stay
        /// connected. No list or no match leaves everything unchanged.
        /// </summary>
        public void remove_AudioData(_IAudioPlayerEvents_AudioDataEventHandler eventHandler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((m_aEventSinkHelpers != null)) {
                    int index = 0;
                    // Reading the count once is sound because the loop breaks right after
                    // RemoveAt.
                    int count = m_aEventSinkHelpers.Count;
                    if ((0 < count)) {
                        do  {
                            _IAudioPlayerEvents_SinkHelper eventSinkHelper = ((_IAudioPlayerEvents_SinkHelper)(m_aEventSinkHelpers[index]));
                            if (((eventSinkHelper.m_AudioDataDelegate != null) 
                                        && eventSinkHelper.m_AudioDataDelegate.Equals(eventHandler))) {
                                m_aEventSinkHelpers.RemoveAt(index);
                                m_ConnectionPoint.Unadvise(eventSinkHelper.m_dwCookie);
                                // A count of 1 means the list is now empty. Example: add A, add B,
                                // then remove A, where count is 2 and the connection stays; then
                                // remove B, where count is 1 and the point is released, so the
                                // next add runs Init again.
                                if ((count == 1)) {
                                    System.Runtime.InteropServices.Marshal.ReleaseComObject(m_ConnectionPoint);
                                    m_ConnectionPoint = null;
                                    m_aEventSinkHelpers = null;
                                }
                                break;
                            }
                            index = (index + 1);
                        }
                        while ((index < count));
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The cast fails unless the object implements IConnectionPointContainer; no connection is
        /// made until the first add.
        /// </summary>
        public _IAudioPlayerEvents_EventProvider(object container) {
            m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        public void Dispose() {
            // Invoking Object's Finalize through reflection dispatches to any override on this
            // instance; suppressing finalization afterward stops that cleanup from running a
            // second time.
            typeof(object).GetMethod("Finalize", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(this, null);
            GC.SuppressFinalize(this);
        }
    }
    
    /// <summary>
    /// ComImport with FCanCreate lets COM create instances by this class's GUID, and
    /// ComSourceInterfaces names _IAudioPlayerEvents as its event interface.
    /// </summary>
    [GuidAttribute("92257CFF-3057-4B13-A1BE-AE098C813239")]
    [ComSourceInterfaces("atsaudio._IAudioPlayerEvents\0\0")]
    [ClassInterface(ClassInterfaceType.None)]
    [TypeLibType(TypeLibTypeFlags.FCanCreate)]
    [ComImport()]
    public class CAudioPlayerClass : IAudioPlayer, CAudioPlayer, _IAudioPlayerEvents_Event {
        
        /// <summary>
        /// These DispIds match those in IAudioPlayer; IDispatch calls rely on these numbers.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int OpenOut([In()] int type, [In()] int sampledatasize);
        
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CloseOut();
        
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int RenderAudioSample([In()] [MarshalAs(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] sampledata, [In()] int samplesize);
        
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int SetVolume([In()] int leftvolumelevel, [In()] int rightvolumelevel);
        
        [DispId(5)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int SetPlaybackRate([In()] int nominator, [In()] int denominator);
        
        [DispId(6)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int DecodeAudioSample2([In()] [MarshalAs(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] sampledata, [In()] int samplesize, [In()] [Out()] [MarshalAs(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] pcmdata);
        
        [DispId(7)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void Reset();
        
        [DispId(10)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int OpenCodecs([In()] int type, [In()] int sampledatasize);
        
        [DispId(11)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CloseCodecs();
        
        [DispId(20)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern int OpenIn([In()] int type, [In()] int sampledatasize);
        
        [DispId(21)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        public virtual extern void CloseIn();
        
        /// <summary>
        /// These event accessors are extern like the methods above, so the runtime supplies their
        /// implementation.
        /// </summary>
        public virtual extern void add_AudioData(_IAudioPlayerEvents_AudioDataEventHandler eventHandler);
        public virtual extern void remove_AudioData(_IAudioPlayerEvents_AudioDataEventHandler eventHandler);
    }
}
