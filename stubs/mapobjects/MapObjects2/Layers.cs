// Stand-in for the COM map control's object library (MapObjects2): the layers of a map (vector
// layers over a GeoDataset, raster layers over an image file) and how they draw themselves.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;

namespace MapObjects2
{
    /// <summary>Map coordinates to pixels of the map control: Left/Top at pixel 0,0, Scale map units a pixel.</summary>
    internal sealed class MapView
    {
        internal readonly double Left, Top, Scale;

        internal MapView(double left, double top, double scale)
        {
            Left = left; Top = top; Scale = scale;
        }

        internal PointF ToScreen(double x, double y) => new PointF((float)((x - Left) / Scale), (float)((Top - y) / Scale));
    }

    internal interface ILayer
    {
        string Name { get; }
        bool Visible { get; }
        Rectangle Extent { get; }
        void Draw(Graphics g, MapView view);
    }

    /// <summary>Index 0 is the top layer, drawn last; Add puts a layer on top.</summary>
    public class Layers : IEnumerable
    {
        private readonly List<ILayer> layers = new List<ILayer>();
        private readonly Action changed;

        /// <param name="changed">Redraws the map that owns the collection.</param>
        internal Layers(Action changed)
        {
            this.changed = changed;
        }

        public short Count => (short)layers.Count;

        /// <summary>Takes a MapLayer or an ImageLayer.</summary>
        public bool Add(object layer)
        {
            var l = layer as ILayer;
            if (l == null) return false;
            layers.Insert(0, l);
            changed();
            return true;
        }

        public void Clear()
        {
            layers.Clear();
            changed();
        }

        /// <summary>A layer by its position or its name; null when there is none of that name.</summary>
        public object this[object index]
        {
            get
            {
                if (index is string name) return layers.Find(l => string.Equals(l.Name, name, StringComparison.OrdinalIgnoreCase));
                return layers[Convert.ToInt32(index)];
            }
        }

        internal ILayer At(int index) => layers[index];

        public IEnumerator GetEnumerator() => layers.GetEnumerator();
    }

    public class MapLayer : ILayer
    {
        private GeoDataset dataset;

        public string Name { get; set; } = "";
        public bool Visible { get; set; } = true;
        public Symbol Symbol { get; } = new Symbol();
        /// <summary>A LabelRenderer, a ValueMapRenderer, or null for the layer's Symbol.</summary>
        public object Renderer { get; set; }

        /// <summary>Setting it names the layer after the dataset and fits its symbol to the shapes.</summary>
        public GeoDataset GeoDataset
        {
            get => dataset;
            set
            {
                dataset = value;
                Name = value.Name;
                Symbol.SymbolType = symboltype(value.shapetype);
                if (Symbol.SymbolType == SymbolTypeConstants.moPointSymbol) Symbol.Size = 7;
            }
        }

        public bool Valid => dataset != null && dataset.valid;
        public ShapeTypeConstants ShapeType => dataset.shapetype;
        public Rectangle Extent => dataset.extent.Extent;

        internal static SymbolTypeConstants symboltype(ShapeTypeConstants shapetype)
        {
            if (shapetype == ShapeTypeConstants.moShapeTypePolygon) return SymbolTypeConstants.moFillSymbol;
            if (shapetype == ShapeTypeConstants.moShapeTypeLine) return SymbolTypeConstants.moLineSymbol;
            return SymbolTypeConstants.moPointSymbol;
        }

        void ILayer.Draw(Graphics g, MapView view)
        {
            if (!Valid) return;
            var labels = Renderer as LabelRenderer;
            if (labels != null)
            {
                if (labels.DrawBackground) drawshapes(g, view, f => Symbol);
                labels.Draw(g, view, dataset);
                return;
            }
            var values = Renderer as ValueMapRenderer;
            if (values != null) drawshapes(g, view, f => values.SymbolFor(dataset.Value(f, values.Field)));
            else drawshapes(g, view, f => Symbol);
        }

        private void drawshapes(Graphics g, MapView view, Func<GeoDataset.Feature, Symbol> symbolof)
        {
            foreach (var f in dataset.features)
            {
                var symbol = symbolof(f);
                if (symbol == null) continue;
                switch (dataset.shapetype)
                {
                    case ShapeTypeConstants.moShapeTypePolygon:
                        using (var path = new GraphicsPath(FillMode.Alternate))
                        {
                            foreach (var part in f.parts)
                                if (part.Length > 2) path.AddPolygon(Array.ConvertAll(part, p => view.ToScreen(p.X, p.Y)));
                            symbol.DrawFill(g, path);
                        }
                        break;
                    case ShapeTypeConstants.moShapeTypeLine:
                        foreach (var part in f.parts) symbol.DrawLine(g, Array.ConvertAll(part, p => view.ToScreen(p.X, p.Y)));
                        break;
                    default:
                        foreach (var part in f.parts)
                            foreach (var p in part) symbol.DrawMarker(g, view.ToScreen(p.X, p.Y));
                        break;
                }
            }
        }
    }

    /// <summary>A picture whose pixels are map units: it covers 0..width by 0..height.</summary>
    public class ImageLayer : ILayer
    {
        private string file = "";
        private Image image;

        public string Name { get; set; } = "";
        public bool Visible { get; set; } = true;
        public bool UpdateWhileDrawing { get; set; } = true;

        /// <summary>Setting it loads the picture (a copy, so the file stays free) and names the layer after the file.</summary>
        public string File
        {
            get => file;
            set
            {
                file = value;
                Name = Path.GetFileName(value);
                image = null;
                try
                {
                    using (var loaded = Image.FromFile(value)) image = new Bitmap(loaded);
                }
                catch (Exception e) when (e is IOException || e is OutOfMemoryException || e is ArgumentException) { }
            }
        }

        public bool Valid => image != null;

        public Rectangle Extent => image == null ? new Rectangle() : new Rectangle { Left = 0, Bottom = 0, Right = image.Width, Top = image.Height };

        void ILayer.Draw(Graphics g, MapView view)
        {
            if (image == null) return;
            PointF topleft = view.ToScreen(0, image.Height), bottomright = view.ToScreen(image.Width, 0);
            g.DrawImage(image, new RectangleF(topleft.X, topleft.Y, bottomright.X - topleft.X, bottomright.Y - topleft.Y));
        }
    }
}
