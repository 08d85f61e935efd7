// Stand-in for the COM map control (AxMapObjects2.AxMap, an ActiveX control that Mono cannot
// host): a managed control that draws its Layers (index Count - 1 first, 0 last, each between
// BeforeLayerDraw and AfterLayerDraw) and above them its TrackingLayer, in map coordinates with
// y up. The view shows at least the Extent that was set, centred, at one scale for x and y.
// TrackRectangle and TrackCircle rubber-band from the point of the last mouse press until the
// button is released, as the control does, pumping messages meanwhile.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using MapObjects2;
using Rectangle = MapObjects2.Rectangle;
using Point = MapObjects2.Point;

namespace AxMapObjects2
{
    public class AxMap : Control, ISupportInitialize
    {
        private enum Tracking { None, Rectangle, Circle }

        private readonly Layers layers;
        private readonly TrackingLayer trackinglayer;
        private Rectangle fullextent;
        // The extent asked for: its centre and size, once one is set.
        private double centerx, centery, width, height;
        private bool extentset;

        private Bitmap layerimage;
        private bool layersdirty = true;
        private Graphics painting;

        private Tracking tracking;
        private bool buttondown;
        private System.Drawing.Point downpoint, trackpoint;

        public AxMap()
        {
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true);
            BackColor = Color.White;
            layers = new Layers(redraw);
            trackinglayer = new TrackingLayer(Invalidate);
        }

        public event _DMapEvents_MouseDownEventHandler MouseDownEvent;
        public event _DMapEvents_MouseUpEventHandler MouseUpEvent;
        public event _DMapEvents_MouseMoveEventHandler MouseMoveEvent;
        public event _DMapEvents_BeforeLayerDrawEventHandler BeforeLayerDraw;
        public event _DMapEvents_AfterLayerDrawEventHandler AfterLayerDraw;
        public event _DMapEvents_AfterTrackingLayerDrawEventHandler AfterTrackingLayerDraw;

        /// <summary>The designer's saved state of the ActiveX control: nothing here.</summary>
        [Browsable(false)]
        public AxHost.State OcxState { get; set; }
        /// <summary>0 no border, 1 a single line.</summary>
        public short BorderStyle { get; set; } = 1;
        public DisplayUnitConstants DisplayUnit { get; set; }

        public Layers Layers => layers;
        public TrackingLayer TrackingLayer => trackinglayer;

        /// <summary>As set, else the union of the layers' extents.</summary>
        public Rectangle FullExtent
        {
            get
            {
                if (fullextent != null) return fullextent.Extent;
                Rectangle union = null;
                foreach (ILayer layer in layers)
                {
                    var e = layer.Extent;
                    if (union == null) union = e;
                    else
                    {
                        union.Left = Math.Min(union.Left, e.Left); union.Right = Math.Max(union.Right, e.Right);
                        union.Bottom = Math.Min(union.Bottom, e.Bottom); union.Top = Math.Max(union.Top, e.Top);
                    }
                }
                return union ?? new Rectangle { Right = Math.Max(1, ClientSize.Width), Top = Math.Max(1, ClientSize.Height) };
            }
            set { fullextent = value.Extent; }
        }

        /// <summary>What the map shows: the extent set, widened to the control's shape.</summary>
        public Rectangle Extent
        {
            get
            {
                var view = currentview();
                return new Rectangle
                {
                    Left = view.Left, Top = view.Top,
                    Right = view.Left + Math.Max(1, ClientSize.Width) * view.Scale,
                    Bottom = view.Top - Math.Max(1, ClientSize.Height) * view.Scale
                };
            }
            set
            {
                double w = Math.Abs(value.Width), h = Math.Abs(value.Height);
                // A rectangle of no size (a click) moves the centre and keeps the scale.
                if (w == 0 && h == 0)
                {
                    CenterAt((value.Left + value.Right) / 2, (value.Top + value.Bottom) / 2);
                    return;
                }
                centerx = (value.Left + value.Right) / 2; centery = (value.Top + value.Bottom) / 2;
                width = w; height = h; extentset = true;
                redraw();
            }
        }

        public void CenterAt(double x, double y)
        {
            var view = currentview();
            width = Math.Max(1, ClientSize.Width) * view.Scale; height = Math.Max(1, ClientSize.Height) * view.Scale;
            centerx = x; centery = y; extentset = true;
            redraw();
        }

        /// <summary>Draws the layers again, and the tracking layer.</summary>
        public override void Refresh()
        {
            layersdirty = true;
            base.Refresh();
        }

        private void redraw()
        {
            layersdirty = true;
            Invalidate();
        }

        private MapView currentview()
        {
            double cx = centerx, cy = centery, w = width, h = height;
            if (!extentset)
            {
                var full = FullExtent;
                cx = (full.Left + full.Right) / 2; cy = (full.Top + full.Bottom) / 2; w = Math.Abs(full.Width); h = Math.Abs(full.Height);
            }
            int pw = Math.Max(1, ClientSize.Width), ph = Math.Max(1, ClientSize.Height);
            double scale = Math.Max(w / pw, h / ph);
            if (!(scale > 0) || double.IsInfinity(scale)) scale = 1;
            return new MapView(cx - pw * scale / 2, cy + ph * scale / 2, scale);
        }

        public Point ToMapPoint(float x, float y)
        {
            var view = currentview();
            return new Point { X = view.Left + x * view.Scale, Y = view.Top - y * view.Scale };
        }

        public void FromMapPoint(Point point, ref float x, ref float y)
        {
            var p = currentview().ToScreen(point.X, point.Y);
            x = p.X; y = p.Y;
        }

        public double ToMapDistance(float distance) => distance * currentview().Scale;

        /// <summary>Draws a Rectangle, Ellipse or Point in a symbol: into the drawing under way (AfterTrackingLayerDraw), else straight onto the control.</summary>
        public void DrawShape(object shape, Symbol symbol)
        {
            if (painting != null)
            {
                drawshape(painting, shape, symbol);
                return;
            }
            using (var g = CreateGraphics()) drawshape(g, shape, symbol);
        }

        private void drawshape(Graphics g, object shape, Symbol symbol)
        {
            var view = currentview();
            var point = shape as Point;
            if (point != null)
            {
                symbol.DrawMarker(g, view.ToScreen(point.X, point.Y));
                return;
            }
            var rect = (Rectangle)shape;
            PointF a = view.ToScreen(Math.Min(rect.Left, rect.Right), Math.Max(rect.Top, rect.Bottom));
            PointF b = view.ToScreen(Math.Max(rect.Left, rect.Right), Math.Min(rect.Top, rect.Bottom));
            using (var path = new System.Drawing.Drawing2D.GraphicsPath())
            {
                var bounds = RectangleF.FromLTRB(a.X, a.Y, b.X, b.Y);
                if (shape is Ellipse) path.AddEllipse(bounds); else path.AddRectangle(bounds);
                symbol.DrawFill(g, path);
            }
        }

        public Rectangle TrackRectangle()
        {
            track(Tracking.Rectangle);
            Point a = ToMapPoint(downpoint.X, downpoint.Y), b = ToMapPoint(trackpoint.X, trackpoint.Y);
            return new Rectangle { Left = Math.Min(a.X, b.X), Right = Math.Max(a.X, b.X), Bottom = Math.Min(a.Y, b.Y), Top = Math.Max(a.Y, b.Y) };
        }

        /// <summary>A circle about the point pressed, through the point released.</summary>
        public Ellipse TrackCircle()
        {
            track(Tracking.Circle);
            Point c = ToMapPoint(downpoint.X, downpoint.Y);
            double r = ToMapDistance((float)radius());
            return new Ellipse { Left = c.X - r, Right = c.X + r, Bottom = c.Y - r, Top = c.Y + r };
        }

        private double radius() => Math.Sqrt(Math.Pow(trackpoint.X - downpoint.X, 2) + Math.Pow(trackpoint.Y - downpoint.Y, 2));

        private void track(Tracking shape)
        {
            tracking = shape;
            trackpoint = downpoint;
            Capture = true;
            while (buttondown && !IsDisposed)
            {
                Application.DoEvents();
                if (buttondown) Thread.Sleep(5);
            }
            Capture = false;
            tracking = Tracking.None;
            Invalidate();
        }

        private static short button(MouseButtons b)
        {
            return (short)(((b & MouseButtons.Left) != 0 ? 1 : 0) | ((b & MouseButtons.Right) != 0 ? 2 : 0) | ((b & MouseButtons.Middle) != 0 ? 4 : 0));
        }

        private static short shift()
        {
            Keys k = ModifierKeys;
            return (short)(((k & Keys.Shift) != 0 ? 1 : 0) | ((k & Keys.Control) != 0 ? 2 : 0) | ((k & Keys.Alt) != 0 ? 4 : 0));
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            buttondown = true;
            downpoint = trackpoint = e.Location;
            MouseDownEvent?.Invoke(this, new _DMapEvents_MouseDownEvent(button(e.Button), shift(), e.X, e.Y));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (tracking != Tracking.None)
            {
                trackpoint = e.Location;
                Invalidate();
                return;
            }
            MouseMoveEvent?.Invoke(this, new _DMapEvents_MouseMoveEvent(button(e.Button), shift(), e.X, e.Y));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            buttondown = false;
            if (tracking != Tracking.None)
            {
                trackpoint = e.Location;
                return;
            }
            MouseUpEvent?.Invoke(this, new _DMapEvents_MouseUpEvent(button(e.Button), shift(), e.X, e.Y));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            if (layersdirty || layerimage == null || layerimage.Size != ClientSize) drawlayers();
            e.Graphics.DrawImageUnscaled(layerimage, 0, 0);
            var view = currentview();
            trackinglayer.Draw(e.Graphics, view);
            painting = e.Graphics;
            try
            {
                // The hDC argument is 0 here, unlike the control, which passes the device context
                // it draws into, so handlers must draw through DrawShape.
                AfterTrackingLayerDraw?.Invoke(this, new _DMapEvents_AfterTrackingLayerDrawEvent(0));
            }
            finally
            {
                painting = null;
            }
            using (var pen = new Pen(Color.Black) { DashStyle = System.Drawing.Drawing2D.DashStyle.Dash })
            {
                if (tracking == Tracking.Rectangle)
                    e.Graphics.DrawRectangle(pen, System.Drawing.Rectangle.FromLTRB(Math.Min(downpoint.X, trackpoint.X), Math.Min(downpoint.Y, trackpoint.Y), Math.Max(downpoint.X, trackpoint.X), Math.Max(downpoint.Y, trackpoint.Y)));
                else if (tracking == Tracking.Circle)
                {
                    float r = (float)radius();
                    e.Graphics.DrawEllipse(pen, downpoint.X - r, downpoint.Y - r, 2 * r, 2 * r);
                }
            }
            if (BorderStyle == 1) ControlPaint.DrawBorder(e.Graphics, ClientRectangle, Color.Black, ButtonBorderStyle.Solid);
        }

        private void drawlayers()
        {
            layersdirty = false;
            var size = new Size(Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height));
            if (layerimage == null || layerimage.Size != size)
            {
                layerimage?.Dispose();
                layerimage = new Bitmap(size.Width, size.Height);
            }
            using (var g = Graphics.FromImage(layerimage))
            {
                g.Clear(BackColor);
                g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;
                for (short i = (short)(layers.Count - 1); i >= 0 && i < layers.Count; i--)
                {
                    // Both layer events pass 0 for hDC here instead of the control's device
                    // context; AfterLayerDraw also always reports the layer as not cancelled.
                    BeforeLayerDraw?.Invoke(this, new _DMapEvents_BeforeLayerDrawEvent(i, 0));
                    // The handler may change the view (zoom status) or a layer's visibility, so both are read after it.
                    var layer = layers.At(i);
                    if (layer.Visible) layer.Draw(g, currentview());
                    AfterLayerDraw?.Invoke(this, new _DMapEvents_AfterLayerDrawEvent(i, false, 0));
                }
            }
        }

        protected override void OnBackColorChanged(EventArgs e)
        {
            base.OnBackColorChanged(e);
            redraw();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) layerimage?.Dispose();
            base.Dispose(disposing);
        }

        /// <summary>
        /// Both are empty here, while AxHost uses EndInit to create the ActiveX control once the
        /// designer's settings are applied.
        /// </summary>
        public void BeginInit() { }
        public void EndInit() { }
    }
}
