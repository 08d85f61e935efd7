/*
 * Declares the viewer's COM event source interface and the event interfaces through which .NET
 * code subscribes to the viewer's and the player's events. The source sends each event to the sink
 * as an IDispatch call by DispId, and an event provider exposes it as an add_/remove_ pair per
 * event. The arguments are plain long and int values, not marshalled structures.
 */
namespace syvaro {
    using System.Runtime.InteropServices;
    /// <summary>
    /// Source interface of the viewer's events, implemented by _ImpegviewerEvents_SinkHelper and
    /// called by DispId through IDispatch.
    /// </summary>
    [ComImportAttribute()]
    [InterfaceTypeAttribute(((short)2))]
    [TypeLibTypeAttribute(((short)4096))]
    [GuidAttribute("597C409C-BE6D-4382-BA16-1C371FC6D536")]
    public interface _ImpegviewerEvents {
        /// <summary>
        /// The source picks a method only by its DispId. Renumbering breaks the mapping even when
        /// names stay the same.
        /// </summary>
        [DispIdAttribute(1)]
        void OnSnapshot([InAttribute()] long pBITMAPINFOHEADER, [InAttribute()] int BITMAPINFOHEADERsize, [InAttribute()] long pPITCHEDIMAGE);
        [DispIdAttribute(2)]
        void OnDecoded([InAttribute()] long PITCHEDIMAGE, [InAttribute()] long PIXELMAP, [InAttribute()] int palette);
        [DispIdAttribute(3)]
        void OnDecoded2([InAttribute()] long pitchedimages, [InAttribute()] int pitchedimagessize, [InAttribute()] int pitch, [InAttribute()] int height, [InAttribute()] int xorigin, [InAttribute()] int yorigin);
        /// <summary>
        /// The second argument is a long here, but an int in OnSnapshot.
        /// </summary>
        [DispIdAttribute(4)]
        void OnSnapshot2([InAttribute()] long pBITMAPINFOHEADER, [InAttribute()] long BITMAPINFOHEADERsize, [InAttribute()] int pitch, [InAttribute()] long pimage);
    }
    /// <summary>
    /// The viewer's events as _ImpegviewerEvents_EventProvider implements them: add_ and remove_
    /// methods per event.
    /// </summary>
    [ComVisibleAttribute(false)]
    public interface _ImpegviewerEvents_Event {
        /// <summary>
        /// The four pairs match the four DispIds of the source interface one by one.
        /// </summary>
        void add_OnSnapshot(_ImpegviewerEvents_OnSnapshotEventHandler Handler);
        void remove_OnSnapshot(_ImpegviewerEvents_OnSnapshotEventHandler Handler);
        void add_OnDecoded(_ImpegviewerEvents_OnDecodedEventHandler Handler);
        void remove_OnDecoded(_ImpegviewerEvents_OnDecodedEventHandler Handler);
        void add_OnDecoded2(_ImpegviewerEvents_OnDecoded2EventHandler Handler);
        void remove_OnDecoded2(_ImpegviewerEvents_OnDecoded2EventHandler Handler);
        void add_OnSnapshot2(_ImpegviewerEvents_OnSnapshot2EventHandler Handler);
        void remove_OnSnapshot2(_ImpegviewerEvents_OnSnapshot2EventHandler Handler);
    }
    /// <summary>
    /// The player's event as _ImpegplayerEvents_EventProvider implements it.
    /// </summary>
    [ComVisibleAttribute(false)]
    public interface _ImpegplayerEvents_Event {
        /// <summary>
        /// This OnDecoded has its own handler type, separate from the viewer's.
        /// </summary>
        void add_OnDecoded(_ImpegplayerEvents_OnDecodedEventHandler Handler);
        void remove_OnDecoded(_ImpegplayerEvents_OnDecodedEventHandler Handler);
    }
}
