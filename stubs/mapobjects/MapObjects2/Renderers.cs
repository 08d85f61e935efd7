// Stand-in for the COM map control's object library (MapObjects2): the renderers of a vector
// layer, labels from a field and symbols by the value of a field.
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;

namespace MapObjects2
{
    public class LabelRenderer
    {
        private readonly TextSymbol[] symbols = { new TextSymbol() };

        public string Field { get; set; } = "";
        /// <summary>A field holding each label's angle in degrees, counter-clockwise.</summary>
        public string RotationField { get; set; } = "";
        public bool AllowDuplicates { get; set; }
        /// <summary>Draws the layer's features in its Symbol under the labels.</summary>
        public bool DrawBackground { get; set; }

        public TextSymbol Symbol(int index) => symbols[index];

        internal void Draw(Graphics g, MapView view, GeoDataset dataset)
        {
            var drawn = new HashSet<string>();
            foreach (var f in dataset.features)
            {
                string text = dataset.Value(f, Field);
                if (text.Length == 0 || (!AllowDuplicates && !drawn.Add(text))) continue;
                float angle;
                float.TryParse(dataset.Value(f, RotationField), NumberStyles.Float, CultureInfo.InvariantCulture, out angle);
                var at = GeoDataset.Centre(f);
                symbols[0].Draw(g, text, view.ToScreen(at.X, at.Y), angle);
            }
        }
    }

    public class ValueMapRenderer
    {
        /// <summary>The values, one for each symbol: Value(k) = "...".</summary>
        public class ValueList
        {
            internal readonly List<string> items = new List<string>();
            public string this[int index] { get => items[index]; set => items[index] = value; }
        }

        private readonly List<Symbol> symbols = new List<Symbol>();
        private SymbolTypeConstants symboltype;

        public string Field { get; set; } = "";
        public bool UseDefault { get; set; }
        public Symbol DefaultSymbol { get; } = new Symbol();
        public ValueList Value { get; } = new ValueList();

        public SymbolTypeConstants SymbolType
        {
            get => symboltype;
            set
            {
                symboltype = value;
                DefaultSymbol.SymbolType = value;
                foreach (var s in symbols) s.SymbolType = value;
            }
        }

        public int ValueCount
        {
            get => symbols.Count;
            set
            {
                while (symbols.Count > value) { symbols.RemoveAt(symbols.Count - 1); Value.items.RemoveAt(Value.items.Count - 1); }
                while (symbols.Count < value) { symbols.Add(new Symbol { SymbolType = symboltype }); Value.items.Add(""); }
            }
        }

        public Symbol Symbol(int index) => symbols[index];

        /// <summary>The symbol of a value; the default symbol (if used) for any other value, else null.</summary>
        internal Symbol SymbolFor(string value)
        {
            int i = Value.items.IndexOf(value);
            if (i >= 0) return symbols[i];
            return UseDefault ? DefaultSymbol : null;
        }
    }
}
