/*
 * Declares managed COM bindings for two native components, a viewer and a player, along with the
 * event plumbing that delivers their callbacks to managed handlers. Methods on CmpegviewerClass
 * and CmpegplayerClass have no managed body, so the runtime forwards each call to the native COM
 * object. For events, each provider class treats the object as a connection point container and
 * finds the source connection point on the first subscription. It then advises one sink helper per
 * added handler and keeps the returned cookie so that removal can unadvise exactly that helper.
 * The provider releases the connection point when its last helper is removed, and a lock on the
 * provider guards all of this subscription state.
 */
namespace syvaro {
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    /// <summary>
    /// Joins the viewer's method interface and its event interface into one type and names
    /// CmpegviewerClass as the class behind it. It carries the same Guid as CmpegviewerClass, so
    /// the two identities must be changed together.
    /// </summary>
    [CoClassAttribute(typeof(CmpegviewerClass))]
    [ComConversionLossAttribute()]
    [TypeLibTypeAttribute(((short)(2)))]
    [GuidAttribute("36C7C20E-2140-4C6F-A606-0B326FDEFF2E")]
    public interface Cmpegviewer : Impegviewer, _ImpegviewerEvents_Event {
    }
    /// <summary>
    /// The ComSourceInterfaces string is a list of source interface names, each followed by a null
    /// character, and a second null ends the list. ClassInterfaceType.None means COM callers see
    /// only the listed interfaces, never an automatically generated class interface.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("36C7C20E-2140-4C6F-A606-0B326FDEFF2E")]
    [TypeLibTypeAttribute(((short)(1026)))]
    [ComSourceInterfacesAttribute("syvaro._ImpegviewerEvents\0\0")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class CmpegviewerClass : Impegviewer, Cmpegviewer, _ImpegviewerEvents_Event {
        /// <summary>
        /// Every member below is extern and marked as a runtime call, so no managed code runs here
        /// and the result comes straight from the native object. Each DispId matches the DispId of
        /// the same member on Impegviewer, and an edit must keep the two lists in step. nativewidth
        /// and nativeheight are passed by ref, so any values the native side writes into them come
        /// back to the caller.
        /// </summary>
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int Open([InAttribute()] int mediatypeid, [InAttribute()] long handle, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] mediatype, [InAttribute()] int mediatypesize, [InAttribute()] int screenx, [InAttribute()] int screeny, ref int nativewidth, ref int nativeheight);
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Close();
        
        /// <summary>
        /// The sample bytes cross as a C-style array pointer rather than as a managed array object.
        /// The size, offset and three 64-bit time values are passed through unchanged as separate
        /// arguments.
        /// </summary>
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int RenderMPEGVideoSample([InAttribute()] short sampleflags, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] sampledata, [InAttribute()] int sampledatasize, [InAttribute()] int sampledataoffset, [InAttribute()] long absolutetimestamp, [InAttribute()] long starttime, [InAttribute()] long stoptime);
        
        /// <summary>
        /// Destination and source rectangles are each given as an origin plus a width and a height,
        /// all as 32-bit integers.
        /// </summary>
        [DispIdAttribute(4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int SetVideoDestination([InAttribute()] int x, [InAttribute()] int y, [InAttribute()] int width, [InAttribute()] int height);
        
        [DispIdAttribute(5)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int SetVideoSource([InAttribute()] int x, [InAttribute()] int y, [InAttribute()] int width, [InAttribute()] int height);
        
        [DispIdAttribute(6)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int RepaintVideo();
        
        [DispIdAttribute(7)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void ChangeDisplayMode();
        
        [DispIdAttribute(8)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Snapshot();
        
        [DispIdAttribute(9)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void StartDecodeCallbacks();
        
        [DispIdAttribute(10)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void StopDecodeCallbacks();
        
        /// <summary>
        /// The handle is a 64-bit value, the same type as the handle taken by Open and Open2.
        /// </summary>
        [DispIdAttribute(11)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int Prepare([InAttribute()] long handle);
        
        [DispIdAttribute(12)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int Unprepare();
        
        /// <summary>
        /// Takes the same parameters as Open with an extra leading renderer argument, and uses the
        /// same by-ref pair to return the native size.
        /// </summary>
        [DispIdAttribute(13)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int Open2([InAttribute()] int renderer, [InAttribute()] int mediatypeid, [InAttribute()] long handle, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] mediatype, [InAttribute()] int mediatypesize, [InAttribute()] int screenx, [InAttribute()] int screeny, ref int nativewidth, ref int nativeheight);
        
        [DispIdAttribute(14)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int Restore();
        
        /// <summary>
        /// Add and remove accessors for the four viewer events. These accessors also have no
        /// managed body. Each pair takes the matching delegate type declared below.
        /// </summary>
        public virtual extern void add_OnSnapshot(_ImpegviewerEvents_OnSnapshotEventHandler Handler);
        public virtual extern void remove_OnSnapshot(_ImpegviewerEvents_OnSnapshotEventHandler Handler);
        public virtual extern void add_OnDecoded(_ImpegviewerEvents_OnDecodedEventHandler Handler);
        public virtual extern void remove_OnDecoded(_ImpegviewerEvents_OnDecodedEventHandler Handler);
        public virtual extern void add_OnDecoded2(_ImpegviewerEvents_OnDecoded2EventHandler Handler);
        public virtual extern void remove_OnDecoded2(_ImpegviewerEvents_OnDecoded2EventHandler Handler);
        public virtual extern void add_OnSnapshot2(_ImpegviewerEvents_OnSnapshot2EventHandler Handler);
        public virtual extern void remove_OnSnapshot2(_ImpegviewerEvents_OnSnapshot2EventHandler Handler);
    }
    /// <summary>
    /// Delivers a snapshot as raw 64-bit addresses plus a 32-bit size, not as managed objects. Any
    /// handler has to read the memory behind these addresses itself.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _ImpegviewerEvents_OnSnapshotEventHandler([InAttribute()] long pBITMAPINFOHEADER, [InAttribute()] int BITMAPINFOHEADERsize, [InAttribute()] long pPITCHEDIMAGE);
    /// <summary>
    /// Both image arguments are raw 64-bit values, and palette is an ordinary 32-bit integer.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _ImpegviewerEvents_OnDecodedEventHandler([InAttribute()] long PITCHEDIMAGE, [InAttribute()] long PIXELMAP, [InAttribute()] int palette);
    /// <summary>
    /// Carries a buffer address and its size together with pitch, height and origin values, so a
    /// handler can find the rows of the image inside the buffer.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _ImpegviewerEvents_OnDecoded2EventHandler([InAttribute()] long pitchedimages, [InAttribute()] int pitchedimagessize, [InAttribute()] int pitch, [InAttribute()] int height, [InAttribute()] int xorigin, [InAttribute()] int yorigin);
    /// <summary>
    /// Unlike OnSnapshot, this event passes the header size as a 64-bit long instead of an int.
    /// Handlers written for one of the two events therefore cannot be reused for the other.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _ImpegviewerEvents_OnSnapshot2EventHandler([InAttribute()] long pBITMAPINFOHEADER, [InAttribute()] long BITMAPINFOHEADERsize, [InAttribute()] int pitch, [InAttribute()] long pimage);
    /// <summary>
    /// The source interface of the player. It has a single callback, which passes a raw data
    /// address and its length.
    /// </summary>
    [ComImportAttribute()]
    [InterfaceTypeAttribute(((short)2))]
    [TypeLibTypeAttribute(((short)4096))]
    [GuidAttribute("A0CE60F1-6F0A-4D55-BD58-1A1A14FF05FF")]
    public interface _ImpegplayerEvents {
        
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void OnDecoded([InAttribute()] long rawdata, [InAttribute()] int rawdatasize);
    }
    /// <summary>
    /// A COM-visible sink object that the viewer calls back on. Each instance holds only the single
    /// delegate that was set when it was added, so every callback for another event finds a null
    /// delegate and does nothing.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    public sealed class _ImpegviewerEvents_SinkHelper : _ImpegviewerEvents {
        
        /// <summary>
        /// At most one of these four delegate fields is set on any helper created by the provider.
        /// Provider removal searches by whichever field matches the event being removed.
        /// </summary>
        public _ImpegviewerEvents_OnSnapshotEventHandler m_OnSnapshotDelegate;
        
        public _ImpegviewerEvents_OnDecodedEventHandler m_OnDecodedDelegate;
        
        public _ImpegviewerEvents_OnDecoded2EventHandler m_OnDecoded2Delegate;
        
        public _ImpegviewerEvents_OnSnapshot2EventHandler m_OnSnapshot2Delegate;
        
        /// <summary>
        /// Holds the cookie returned by Advise. It stays 0 until Advise succeeds, and removal
        /// passes it to Unadvise to detach this exact helper.
        /// </summary>
        public int m_dwCookie;
        
        /// <summary>
        /// Forwards the native callback only when a handler is attached. The null check also covers
        /// callbacks that arrive after Advise but before the provider has assigned the delegate.
        /// </summary>
        public void OnSnapshot(long pBITMAPINFOHEADER, int BITMAPINFOHEADERsize, long pPITCHEDIMAGE) {
            if ((this.m_OnSnapshotDelegate != null)) {
                this.m_OnSnapshotDelegate(pBITMAPINFOHEADER, BITMAPINFOHEADERsize, pPITCHEDIMAGE);
            }
        }
        
        public void OnDecoded(long PITCHEDIMAGE, long PIXELMAP, int palette) {
            if ((this.m_OnDecodedDelegate != null)) {
                this.m_OnDecodedDelegate(PITCHEDIMAGE, PIXELMAP, palette);
            }
        }
        
        public void OnDecoded2(long pitchedimages, int pitchedimagessize, int pitch, int height, int xorigin, int yorigin) {
            if ((this.m_OnDecoded2Delegate != null)) {
                this.m_OnDecoded2Delegate(pitchedimages, pitchedimagessize, pitch, height, xorigin, yorigin);
            }
        }
        
        public void OnSnapshot2(long pBITMAPINFOHEADER, long BITMAPINFOHEADERsize, int pitch, long pimage) {
            if ((this.m_OnSnapshot2Delegate != null)) {
                this.m_OnSnapshot2Delegate(pBITMAPINFOHEADER, BITMAPINFOHEADERsize, pitch, pimage);
            }
        }

        /// <summary>
        /// Internal, so helpers are created only inside this assembly. A new helper starts with no
        /// delegate and a zero cookie, and the provider fills both in afterwards.
        /// </summary>
        internal _ImpegviewerEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnSnapshotDelegate = null;
            this.m_OnDecodedDelegate = null;
            this.m_OnDecoded2Delegate = null;
            this.m_OnSnapshot2Delegate = null;
        }
    }
    /// <summary>
    /// Works the same way as the viewer sink helper, but for the player's single OnDecoded
    /// callback.
    /// </summary>
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [TypeLibTypeAttribute(TypeLibTypeFlags.FHidden)]
    public sealed class _ImpegplayerEvents_SinkHelper : _ImpegplayerEvents {
        
        public _ImpegplayerEvents_OnDecodedEventHandler m_OnDecodedDelegate;
        
        public int m_dwCookie;
        
        public void OnDecoded(long rawdata, int rawdatasize) {
            if ((this.m_OnDecodedDelegate != null)) {
                this.m_OnDecodedDelegate(rawdata, rawdatasize);
            }
        }

        /// <summary>
        /// Starts with a zero cookie and no delegate until the provider's add_OnDecoded fills them
        /// in.
        /// </summary>
        internal _ImpegplayerEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnDecodedDelegate = null;
        }
    }
    /// <summary>
    /// Joins the player's method interface and its event interface and names CmpegplayerClass as
    /// the class behind it. It shares its Guid with that class.
    /// </summary>
    [CoClassAttribute(typeof(CmpegplayerClass))]
    [ComConversionLossAttribute()]
    [TypeLibTypeAttribute(((short)2))]
    [GuidAttribute("53BBC94D-5C98-4532-9BFF-9EAB37F3A104")]
    public interface Cmpegplayer : Impegplayer, _ImpegplayerEvents_Event {
    }
    /// <summary>
    /// Lists _ImpegplayerEvents as its only source interface, using the same null-terminated list
    /// format as the viewer class.
    /// </summary>
    [ComImportAttribute()]
    [ComSourceInterfacesAttribute("syvaro._ImpegplayerEvents\0\0")]
    [TypeLibTypeAttribute(((short)(1026)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [GuidAttribute("53BBC94D-5C98-4532-9BFF-9EAB37F3A104")]
    public class CmpegplayerClass : Impegplayer, Cmpegplayer, _ImpegplayerEvents_Event {
        
        /// <summary>
        /// Like the viewer members, every player member is an extern runtime call, and its DispId
        /// matches the same member on Impegplayer.
        /// </summary>
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int Open([InAttribute()] int formattag, [InAttribute()] int subtype, [InAttribute()] int datasize, [InAttribute()] int callbackmode);
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Close();
        
        /// <summary>
        /// Has the same parameter layout as the viewer's RenderMPEGVideoSample: flags, a C-style
        /// byte array, size, offset and three 64-bit time values.
        /// </summary>
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern int RenderMPEGAudioSample([InAttribute()] short sampleflags, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] sampledata, [InAttribute()] int sampledatasize, [InAttribute()] int sampledataoffset, [InAttribute()] long absolutetimestamp, [InAttribute()] long starttime, [InAttribute()] long stoptime);
        
        /// <summary>
        /// Left and right channel levels are set separately in a single call.
        /// </summary>
        [DispIdAttribute(4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void SetVolume([InAttribute()] int leftvolumelevel, [InAttribute()] int rightvolumelevel);
        
        [DispIdAttribute(5)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        public virtual extern void Reset();
        
        /// <summary>
        /// Add and remove accessors for the player's only event, with no managed body.
        /// </summary>
        public virtual extern void add_OnDecoded(_ImpegplayerEvents_OnDecodedEventHandler Handler);
        public virtual extern void remove_OnDecoded(_ImpegplayerEvents_OnDecodedEventHandler Handler);
    }
    /// <summary>
    /// The viewer's method interface. The order of its members and their DispIds must stay aligned
    /// with CmpegviewerClass above.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("E5234FAC-DA4E-4965-A592-C9CD867FB1B5")]
    [TypeLibTypeAttribute(((short)4160))]
    public interface Impegviewer {
        
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Open([InAttribute()] int mediatypeid, [InAttribute()] long handle, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] mediatype, [InAttribute()] int mediatypesize, [InAttribute()] int screenx, [InAttribute()] int screeny, ref int nativewidth, ref int nativeheight);
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Close();
        
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int RenderMPEGVideoSample([InAttribute()] short sampleflags, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] sampledata, [InAttribute()] int sampledatasize, [InAttribute()] int sampledataoffset, [InAttribute()] long absolutetimestamp, [InAttribute()] long starttime, [InAttribute()] long stoptime);
        
        [DispIdAttribute(4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SetVideoDestination([InAttribute()] int x, [InAttribute()] int y, [InAttribute()] int width, [InAttribute()] int height);
        
        [DispIdAttribute(5)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int SetVideoSource([InAttribute()] int x, [InAttribute()] int y, [InAttribute()] int width, [InAttribute()] int height);
        
        [DispIdAttribute(6)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int RepaintVideo();
        
        [DispIdAttribute(7)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void ChangeDisplayMode();
        
        [DispIdAttribute(8)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Snapshot();
        
        [DispIdAttribute(9)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StartDecodeCallbacks();
        
        [DispIdAttribute(10)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void StopDecodeCallbacks();
        
        [DispIdAttribute(11)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Prepare([InAttribute()] long handle);
        
        [DispIdAttribute(12)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Unprepare();
        
        [DispIdAttribute(13)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Open2([InAttribute()] int renderer, [InAttribute()] int mediatypeid, [InAttribute()] long handle, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] mediatype, [InAttribute()] int mediatypesize, [InAttribute()] int screenx, [InAttribute()] int screeny, ref int nativewidth, ref int nativeheight);
        
        [DispIdAttribute(14)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Restore();
    }
    /// <summary>
    /// The player's method interface. Its DispIds 1 to 5 must stay aligned with CmpegplayerClass.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("ACD83925-47F1-46B9-A503-B0940BF78C29")]
    [TypeLibTypeAttribute(((short)4160))]
    public interface Impegplayer {
        
        [DispIdAttribute(1)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int Open([InAttribute()] int formattag, [InAttribute()] int subtype, [InAttribute()] int datasize, [InAttribute()] int callbackmode);
        
        [DispIdAttribute(2)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Close();
        
        [DispIdAttribute(3)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        int RenderMPEGAudioSample([InAttribute()] short sampleflags, [InAttribute()] [MarshalAsAttribute(UnmanagedType.LPArray, SizeParamIndex=0, SizeConst=1)] byte[] sampledata, [InAttribute()] int sampledatasize, [InAttribute()] int sampledataoffset, [InAttribute()] long absolutetimestamp, [InAttribute()] long starttime, [InAttribute()] long stoptime);
        
        [DispIdAttribute(4)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void SetVolume([InAttribute()] int leftvolumelevel, [InAttribute()] int rightvolumelevel);
        
        [DispIdAttribute(5)]
        [MethodImplAttribute(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Reset();
    }
    /// <summary>
    /// Delivers decoded player output as a raw 64-bit address and a 32-bit length.
    /// </summary>
    [ComVisibleAttribute(false)]
    public delegate void _ImpegplayerEvents_OnDecodedEventHandler([InAttribute()] long rawdata, [InAttribute()] int rawdatasize);
    internal sealed partial class _ImpegviewerEvents_EventProvider : _ImpegviewerEvents_Event, IDisposable {
        
        /// <summary>
        /// The container for the viewer object. It is set once in the constructor and is used only
        /// when Init looks up the connection point.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        /// <summary>
        /// Holds one sink helper per added handler, across all four events. It is null before the
        /// first add and again after the last removal.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        /// <summary>
        /// The event connection point, which is looked up lazily. A null value tells add methods to
        /// call Init first and tells the provider that nothing is advised.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Init is called only under the provider lock and only while m_ConnectionPoint is null, so
        /// the lookup and the new list are created once per subscription cycle.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint = null;
            // These sixteen bytes form the interface ID that is requested from the container. They
            // must identify the viewer's source interface, or FindConnectionPoint will not return
            // the right point.
            System.Guid tmpGUID = new System.Guid(new byte[] {
                        156,
                        64,
                        124,
                        89,
                        109,
                        190,
                        130,
                        67,
                        186,
                        22,
                        28,
                        55,
                        31,
                        198,
                        213,
                        54});
            // Any failure reported by the container surfaces here as an exception. In that case
            // m_ConnectionPoint stays null, and the next add tries the lookup again.
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGUID, out pConnectionPoint);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pConnectionPoint));
            // Creating a fresh list here is what makes the list non-null again after a full
            // unsubscribe.
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// The provider locks on itself, so adds and removes for every viewer event are serialized
        /// against each other.
        /// </summary>
        public void add_OnSnapshot(_ImpegviewerEvents_OnSnapshotEventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                // This lazy setup means the first subscription does the lookup. Later
                // subscriptions reuse the same connection point.
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ImpegviewerEvents_SinkHelper SinkHelper = new _ImpegviewerEvents_SinkHelper();
                int Cookie = 0;
                // Advise runs before the delegate is assigned. If Advise throws, the helper never
                // enters the list and the finally block still releases the lock.
                this.m_ConnectionPoint.Advise(SinkHelper, out Cookie);
                SinkHelper.m_dwCookie = Cookie;
                // The handler is stored only in this helper's OnSnapshot field. Adding the same
                // handler twice creates two helpers and two separate advisories.
                SinkHelper.m_OnSnapshotDelegate = Handler;
                // The list holds the helper, and it is what remove_OnSnapshot later searches by
                // delegate.
                this.m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Detaches one subscription that matches Handler. If nothing was ever added, or nothing
        /// matches, the method does nothing.
        /// </summary>
        public void remove_OnSnapshot(_ImpegviewerEvents_OnSnapshotEventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                // The null check covers both the state before any add and the state after the last
                // helper was removed.
                if ((this.m_aEventSinkHelpers != null)) {
                    // Count is the size of the list before removal. When it is 1, the removal
                    // below empties the list.
                    int Count = this.m_aEventSinkHelpers.Count;
                    int I = 0;
                    for (
                    ; (I < Count); 
                    I = (I + 1)) {
                        _ImpegviewerEvents_SinkHelper SinkHelper = ((_ImpegviewerEvents_SinkHelper)(this.m_aEventSinkHelpers[I]));
                        // The helper matches when its OnSnapshot delegate equals Handler, meaning
                        // the same method on the same target. Helpers created for other events
                        // hold null here and are skipped.
                        if (((SinkHelper.m_OnSnapshotDelegate != null) 
                                    && SinkHelper.m_OnSnapshotDelegate.Equals(Handler))) {
                            // Only the first match is removed. A handler that was added twice
                            // needs two removes.
                            this.m_aEventSinkHelpers.RemoveAt(I);
                            this.m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            // The count includes helpers of every viewer event, so the connection
                            // point is kept while any handler of any kind remains. For example,
                            // with one OnSnapshot and one OnDecoded helper, Count is 2, and
                            // removing the snapshot handler keeps the connection point.
                            if ((Count == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            // The loop stops right after RemoveAt, so the shifted indexes and the
                            // outdated Count are never used again.
                            break;
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Follows the same steps as add_OnSnapshot, except that the handler goes into the helper's
        /// OnDecoded field.
        /// </summary>
        public void add_OnDecoded(_ImpegviewerEvents_OnDecodedEventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ImpegviewerEvents_SinkHelper SinkHelper = new _ImpegviewerEvents_SinkHelper();
                int Cookie = 0;
                this.m_ConnectionPoint.Advise(SinkHelper, out Cookie);
                SinkHelper.m_dwCookie = Cookie;
                SinkHelper.m_OnDecodedDelegate = Handler;
                this.m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Follows the same steps as remove_OnSnapshot, but it matches helpers on their OnDecoded
        /// delegate.
        /// </summary>
        public void remove_OnDecoded(_ImpegviewerEvents_OnDecodedEventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int Count = this.m_aEventSinkHelpers.Count;
                    int I = 0;
                    for (
                    ; (I < Count); 
                    I = (I + 1)) {
                        _ImpegviewerEvents_SinkHelper SinkHelper = ((_ImpegviewerEvents_SinkHelper)(this.m_aEventSinkHelpers[I]));
                        if (((SinkHelper.m_OnDecodedDelegate != null) 
                                    && SinkHelper.m_OnDecodedDelegate.Equals(Handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(I);
                            this.m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if ((Count == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Follows the same steps as add_OnSnapshot, storing the handler in the OnDecoded2 field.
        /// </summary>
        public void add_OnDecoded2(_ImpegviewerEvents_OnDecoded2EventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ImpegviewerEvents_SinkHelper SinkHelper = new _ImpegviewerEvents_SinkHelper();
                int Cookie = 0;
                this.m_ConnectionPoint.Advise(SinkHelper, out Cookie);
                SinkHelper.m_dwCookie = Cookie;
                SinkHelper.m_OnDecoded2Delegate = Handler;
                this.m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Follows the same steps as remove_OnSnapshot, matching on the OnDecoded2 delegate.
        /// </summary>
        public void remove_OnDecoded2(_ImpegviewerEvents_OnDecoded2EventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int Count = this.m_aEventSinkHelpers.Count;
                    int I = 0;
                    for (
                    ; (I < Count); 
                    I = (I + 1)) {
                        _ImpegviewerEvents_SinkHelper SinkHelper = ((_ImpegviewerEvents_SinkHelper)(this.m_aEventSinkHelpers[I]));
                        if (((SinkHelper.m_OnDecoded2Delegate != null) 
                                    && SinkHelper.m_OnDecoded2Delegate.Equals(Handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(I);
                            this.m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if ((Count == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Follows the same steps as add_OnSnapshot, storing the handler in the OnSnapshot2 field.
        /// </summary>
        public void add_OnSnapshot2(_ImpegviewerEvents_OnSnapshot2EventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ImpegviewerEvents_SinkHelper SinkHelper = new _ImpegviewerEvents_SinkHelper();
                int Cookie = 0;
                this.m_ConnectionPoint.Advise(SinkHelper, out Cookie);
                SinkHelper.m_dwCookie = Cookie;
                SinkHelper.m_OnSnapshot2Delegate = Handler;
                this.m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Follows the same steps as remove_OnSnapshot, matching on the OnSnapshot2 delegate. This
        /// is the last of the four remove methods that share the single connection point.
        /// </summary>
        public void remove_OnSnapshot2(_ImpegviewerEvents_OnSnapshot2EventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int Count = this.m_aEventSinkHelpers.Count;
                    int I = 0;
                    for (
                    ; (I < Count); 
                    I = (I + 1)) {
                        _ImpegviewerEvents_SinkHelper SinkHelper = ((_ImpegviewerEvents_SinkHelper)(this.m_aEventSinkHelpers[I]));
                        if (((SinkHelper.m_OnSnapshot2Delegate != null) 
                                    && SinkHelper.m_OnSnapshot2Delegate.Equals(Handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(I);
                            this.m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            if ((Count == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// The cast queries the object for the container interface and throws if the object lacks
        /// it. The connection point itself is not looked up until the first add.
        /// </summary>
        public _ImpegviewerEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Runs the instance's finalization through reflection, then tells the garbage collector
        /// not to run the finalizer again for this object.
        /// </summary>
        public void Dispose() {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
    internal sealed partial class _ImpegplayerEvents_EventProvider : _ImpegplayerEvents_Event, IDisposable {
        
        /// <summary>
        /// Player-side counterpart of the viewer provider's container field. It is likewise used
        /// only by Init.
        /// </summary>
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        
        private System.Collections.ArrayList m_aEventSinkHelpers;
        
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;
        
        /// <summary>
        /// Runs under the provider lock when no connection point is held, and it also recreates the
        /// helper list.
        /// </summary>
        private void Init() {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint pConnectionPoint = null;
            // These sixteen bytes are the interface ID requested for the player's event source.
            System.Guid tmpGUID = new System.Guid(new byte[] {
                        241,
                        96,
                        206,
                        160,
                        10,
                        111,
                        85,
                        77,
                        189,
                        88,
                        26,
                        26,
                        20,
                        255,
                        5,
                        255});
            this.m_ConnectionPointContainer.FindConnectionPoint(ref tmpGUID, out pConnectionPoint);
            this.m_ConnectionPoint = ((System.Runtime.InteropServices.ComTypes.IConnectionPoint)(pConnectionPoint));
            this.m_aEventSinkHelpers = new System.Collections.ArrayList();
        }
        
        /// <summary>
        /// Locks, lazily connects, advises a new helper and only then sets its cookie and delegate,
        /// in the same order as the viewer provider.
        /// </summary>
        public void add_OnDecoded(_ImpegplayerEvents_OnDecodedEventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_ConnectionPoint == null)) {
                    this.Init();
                }
                _ImpegplayerEvents_SinkHelper SinkHelper = new _ImpegplayerEvents_SinkHelper();
                int Cookie = 0;
                this.m_ConnectionPoint.Advise(SinkHelper, out Cookie);
                SinkHelper.m_dwCookie = Cookie;
                SinkHelper.m_OnDecodedDelegate = Handler;
                this.m_aEventSinkHelpers.Add(SinkHelper);
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Removes the first helper whose OnDecoded delegate equals Handler. Unknown handlers and
        /// calls made before any add do nothing.
        /// </summary>
        public void remove_OnDecoded(_ImpegplayerEvents_OnDecodedEventHandler Handler) {
            System.Threading.Monitor.Enter(this);
            try {
                if ((this.m_aEventSinkHelpers != null)) {
                    int Count = this.m_aEventSinkHelpers.Count;
                    int I = 0;
                    for (
                    ; (I < Count); 
                    I = (I + 1)) {
                        _ImpegplayerEvents_SinkHelper SinkHelper = ((_ImpegplayerEvents_SinkHelper)(this.m_aEventSinkHelpers[I]));
                        if (((SinkHelper.m_OnDecodedDelegate != null) 
                                    && SinkHelper.m_OnDecodedDelegate.Equals(Handler))) {
                            this.m_aEventSinkHelpers.RemoveAt(I);
                            this.m_ConnectionPoint.Unadvise(SinkHelper.m_dwCookie);
                            // This provider has only one event kind, so Count equal to 1 means the
                            // last player handler is gone. The connection point is then released
                            // and both fields return to null, ready for a fresh Init.
                            if ((Count == 1)) {
                                System.Runtime.InteropServices.Marshal.ReleaseComObject(this.m_ConnectionPoint);
                                this.m_ConnectionPoint = null;
                                this.m_aEventSinkHelpers = null;
                            }
                            break;
                        }
                    }
                }
            }
            finally {
                System.Threading.Monitor.Exit(this);
            }
        }
        
        /// <summary>
        /// Holds the player object as a connection point container, and the cast fails here if the
        /// object does not support that interface.
        /// </summary>
        public _ImpegplayerEvents_EventProvider(object container) {
            this.m_ConnectionPointContainer = ((System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)(container));
        }
        
        /// <summary>
        /// Runs finalization through reflection and then suppresses the later finalizer call,
        /// exactly as the viewer provider does.
        /// </summary>
        public void Dispose() {
            typeof(object).GetMethod("Finalize", System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic).Invoke(this, null);
            System.GC.SuppressFinalize(this);
        }
    }
}
