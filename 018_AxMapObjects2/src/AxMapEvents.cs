/*
 * Defines the argument classes and delegates of the map control's events. Mouse up and move derive
 * from the mouse-down class, and before-tracking-draw derives from after-tracking-draw, so they
 * share fields and constructors. The key, drop, drag and draw-error events carry no fields. Each
 * delegate passes the sender and its argument class.
 */
namespace AxMapObjects2
{
    /// <summary>
    /// The arguments and handlers of the map control's events, as the AxMap wrapper raises them.
    /// Mouse positions are pixels of the control; button is 1 left, 2 right, 4 middle; shift is 1
    /// Shift, 2 Ctrl, 4 Alt. index is the position of a layer in the Layers collection.
    /// </summary>
    public class _DMapEvents_MouseDownEvent
    {
        /// <summary>
        /// Fields are public and writable, and the constructor only copies its arguments into them.
        /// </summary>
        public short button;
        public short shift;
        public int x;
        public int y;

        public _DMapEvents_MouseDownEvent(short button, short shift, int x, int y)
        {
            this.button = button; this.shift = shift; this.x = x; this.y = y;
        }
    }

    /// <summary>
    /// Adds nothing to its base, so it differs only in its type.
    /// </summary>
    public class _DMapEvents_MouseUpEvent : _DMapEvents_MouseDownEvent
    {
        public _DMapEvents_MouseUpEvent(short button, short shift, int x, int y) : base(button, shift, x, y) { }
    }

    public class _DMapEvents_MouseMoveEvent : _DMapEvents_MouseDownEvent
    {
        public _DMapEvents_MouseMoveEvent(short button, short shift, int x, int y) : base(button, shift, x, y) { }
    }

    public class _DMapEvents_BeforeLayerDrawEvent
    {
        public short index;
        public int hDC;

        public _DMapEvents_BeforeLayerDrawEvent(short index, int hDC)
        {
            this.index = index; this.hDC = hDC;
        }
    }

    public class _DMapEvents_AfterLayerDrawEvent
    {
        public short index;
        /// <summary>
        /// canceled is passed through as it was given, and nothing here acts on it.
        /// </summary>
        public bool canceled;
        public int hDC;

        public _DMapEvents_AfterLayerDrawEvent(short index, bool canceled, int hDC)
        {
            this.index = index; this.canceled = canceled; this.hDC = hDC;
        }
    }

    public class _DMapEvents_AfterTrackingLayerDrawEvent
    {
        public int hDC;

        public _DMapEvents_AfterTrackingLayerDrawEvent(int hDC)
        {
            this.hDC = hDC;
        }
    }

    /// <summary>
    /// Because it derives from the after-drawing class, a variable of that type also accepts
    /// before-drawing events.
    /// </summary>
    public class _DMapEvents_BeforeTrackingLayerDrawEvent : _DMapEvents_AfterTrackingLayerDrawEvent
    {
        public _DMapEvents_BeforeTrackingLayerDrawEvent(int hDC) : base(hDC) { }
    }

    /// <summary>
    /// These are empty: each of these events carries only its type.
    /// </summary>
    public class _DMapEvents_KeyDownEvent { }
    public class _DMapEvents_KeyPressEvent { }
    public class _DMapEvents_DropFilesEvent { }
    public class _DMapEvents_DragFilesEvent { }
    public class _DMapEvents_DrawErrorEvent { }

    /// <summary>
    /// A method written for _DMapEvents_MouseDownEvent can serve all three mouse delegates, since
    /// the up and move classes derive from it.
    /// </summary>
    public delegate void _DMapEvents_MouseDownEventHandler(object sender, _DMapEvents_MouseDownEvent e);
    public delegate void _DMapEvents_MouseUpEventHandler(object sender, _DMapEvents_MouseUpEvent e);
    public delegate void _DMapEvents_MouseMoveEventHandler(object sender, _DMapEvents_MouseMoveEvent e);
    public delegate void _DMapEvents_KeyDownEventHandler(object sender, _DMapEvents_KeyDownEvent e);
    public delegate void _DMapEvents_KeyPressEventHandler(object sender, _DMapEvents_KeyPressEvent e);
    public delegate void _DMapEvents_BeforeLayerDrawEventHandler(object sender, _DMapEvents_BeforeLayerDrawEvent e);
    public delegate void _DMapEvents_AfterLayerDrawEventHandler(object sender, _DMapEvents_AfterLayerDrawEvent e);
    public delegate void _DMapEvents_AfterTrackingLayerDrawEventHandler(object sender, _DMapEvents_AfterTrackingLayerDrawEvent e);
    public delegate void _DMapEvents_BeforeTrackingLayerDrawEventHandler(object sender, _DMapEvents_BeforeTrackingLayerDrawEvent e);
    public delegate void _DMapEvents_DropFilesEventHandler(object sender, _DMapEvents_DropFilesEvent e);
    public delegate void _DMapEvents_DragFilesEventHandler(object sender, _DMapEvents_DragFilesEvent e);
    public delegate void _DMapEvents_DrawErrorEventHandler(object sender, _DMapEvents_DrawErrorEvent e);
}
