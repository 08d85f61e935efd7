// Stand-in for the COM map control's object library (MapObjects2): the tracking layer, the
// events (points with a tag and a symbol) that the map draws above its layers.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace MapObjects2
{
    public class GeoEvent
    {
        private readonly TrackingLayer layer;
        private double x, y;
        private int symbolindex;

        internal GeoEvent(TrackingLayer layer, double x, double y, int symbolindex)
        {
            this.layer = layer; this.x = x; this.y = y; this.symbolindex = symbolindex;
        }

        public string Tag { get; set; } = "";
        /// <summary>The event's position in the tracking layer.</summary>
        public int Index => layer.IndexOf(this);
        public double X { get => x; set { x = value; layer.Changed(); } }
        public double Y { get => y; set { y = value; layer.Changed(); } }
        /// <summary>Changing it redraws the event in that symbol.</summary>
        public int SymbolIndex { get => symbolindex; set { symbolindex = value; layer.Changed(); } }
    }

    public class TrackingLayer
    {
        private readonly List<GeoEvent> events = new List<GeoEvent>();
        private readonly List<Symbol> symbols = new List<Symbol>();
        private readonly Action changed;

        /// <param name="changed">Redraws the tracking layer of the map that owns it.</param>
        internal TrackingLayer(Action changed)
        {
            this.changed = changed;
        }

        internal void Changed() => changed();
        internal int IndexOf(GeoEvent e) => events.IndexOf(e);

        public int EventCount => events.Count;

        public GeoEvent Event(int index) => events[index];

        /// <summary>Adds an event at a Point, drawn in symbol SymbolIndex.</summary>
        public GeoEvent AddEvent(object shape, int SymbolIndex)
        {
            var point = shape as Point;
            if (point == null) throw new ArgumentException("The shape of an event is a Point.", nameof(shape));
            var e = new GeoEvent(this, point.X, point.Y, SymbolIndex);
            events.Add(e);
            changed();
            return e;
        }

        public void RemoveEvent(int index)
        {
            events.RemoveAt(index);
            changed();
        }

        public void ClearEvents()
        {
            events.Clear();
            changed();
        }

        /// <summary>The first event with this tag, or null.</summary>
        public GeoEvent FindEvent(string Tag) => events.Find(e => e.Tag == Tag);

        /// <summary>Growing keeps the symbols there are and adds new point symbols.</summary>
        public int SymbolCount
        {
            get => symbols.Count;
            set
            {
                while (symbols.Count > value) symbols.RemoveAt(symbols.Count - 1);
                while (symbols.Count < value) symbols.Add(new Symbol { SymbolType = SymbolTypeConstants.moPointSymbol, Size = 7 });
            }
        }

        public Symbol Symbol(int index) => symbols[index];

        /// <summary>Redraws the tracking layer (rect, the part to redraw, is taken as the whole map).</summary>
        public void Refresh(bool erase, object rect = null) => changed();

        internal void Draw(Graphics g, MapView view)
        {
            foreach (var e in events)
                if (e.SymbolIndex >= 0 && e.SymbolIndex < symbols.Count)
                    symbols[e.SymbolIndex].DrawMarker(g, view.ToScreen(e.X, e.Y));
        }
    }
}
