// Stand-in for the COM map control's object library (MapObjects2): the connection to a folder
// of vector data and its datasets. A dataset is one plain text file, <name>.geo, in the folder:
//
//   # a comment
//   type polygon                 (point, multipoint, line or polygon)
//   fields name<TAB>angle        (the attribute names, separated by tabs)
//   feature Hall A<TAB>30        (starts a feature: its attribute values, separated by tabs)
//   0 0                          (a vertex: x y, map units, y up)
//   40 0
//   40 25
//   part                         (starts another ring / line / group of points of the feature)
//   ...
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;

namespace MapObjects2
{
    public class DataConnection
    {
        /// <summary>The folder of the datasets.</summary>
        public string Database { get; set; } = "";
        public bool Connected { get; private set; }

        public bool Connect()
        {
            Connected = Directory.Exists(Database);
            return Connected;
        }

        public void Disconnect()
        {
            Connected = false;
        }

        /// <summary>The dataset of that name, or null when the folder holds none.</summary>
        public GeoDataset FindGeoDataset(string Name)
        {
            if (!Connected) return null;
            string path = Path.Combine(Database, Name + ".geo");
            if (!File.Exists(path)) return null;
            var dataset = new GeoDataset { Name = Name };
            dataset.load(File.ReadAllLines(path));
            return dataset;
        }
    }

    public class GeoDataset
    {
        internal sealed class Feature
        {
            internal string[] values;
            internal readonly List<Point[]> parts = new List<Point[]>();
        }

        public string Name { get; internal set; } = "";

        internal bool valid;
        internal ShapeTypeConstants shapetype;
        internal string[] fields = new string[0];
        internal readonly List<Feature> features = new List<Feature>();
        internal Rectangle extent = new Rectangle();

        /// <summary>Reads the file's lines; an unknown keyword, type or a bad vertex leaves the dataset not valid.</summary>
        internal void load(string[] lines)
        {
            var types = new Dictionary<string, ShapeTypeConstants>
            {
                { "point", ShapeTypeConstants.moShapeTypePoint }, { "multipoint", ShapeTypeConstants.moShapeTypeMultipoint },
                { "line", ShapeTypeConstants.moShapeTypeLine }, { "polygon", ShapeTypeConstants.moShapeTypePolygon }
            };
            bool typed = false;
            Feature feature = null;
            var part = new List<Point>();
            double left = double.MaxValue, right = double.MinValue, bottom = double.MaxValue, top = double.MinValue;
            Action endpart = () => { if (feature != null && part.Count > 0) feature.parts.Add(part.ToArray()); part.Clear(); };
            foreach (string raw in lines)
            {
                string line = raw.Trim();
                if (line.Length == 0 || line.StartsWith("#")) continue;
                int space = line.IndexOfAny(new[] { ' ', '\t' });
                string keyword = space < 0 ? line : line.Substring(0, space);
                string rest = space < 0 ? "" : raw.TrimStart().Substring(space + 1);
                switch (keyword)
                {
                    case "type":
                        if (!types.TryGetValue(rest.Trim(), out shapetype)) return;
                        typed = true;
                        break;
                    case "fields":
                        fields = rest.Split('\t');
                        break;
                    case "feature":
                        endpart();
                        feature = new Feature { values = rest.Split('\t') };
                        features.Add(feature);
                        break;
                    case "part":
                        endpart();
                        break;
                    default:
                        var xy = line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
                        double x, y;
                        if (feature == null || xy.Length != 2
                            || !double.TryParse(xy[0], NumberStyles.Float, CultureInfo.InvariantCulture, out x)
                            || !double.TryParse(xy[1], NumberStyles.Float, CultureInfo.InvariantCulture, out y)) return;
                        part.Add(new Point { X = x, Y = y });
                        left = Math.Min(left, x); right = Math.Max(right, x); bottom = Math.Min(bottom, y); top = Math.Max(top, y);
                        break;
                }
            }
            endpart();
            if (!typed || features.Count == 0) return;
            extent = new Rectangle { Left = left, Right = right, Bottom = bottom, Top = top };
            valid = true;
        }

        /// <summary>A feature's value of a field, "" when the field or the value is missing.</summary>
        internal string Value(Feature feature, string field)
        {
            int i = Array.FindIndex(fields, f => string.Equals(f, field, StringComparison.OrdinalIgnoreCase));
            return i >= 0 && i < feature.values.Length ? feature.values[i] : "";
        }

        /// <summary>The centre of a feature's bounds, where its label goes.</summary>
        internal static Point Centre(Feature feature)
        {
            double left = double.MaxValue, right = double.MinValue, bottom = double.MaxValue, top = double.MinValue;
            foreach (var part in feature.parts)
                foreach (var p in part)
                {
                    left = Math.Min(left, p.X); right = Math.Max(right, p.X); bottom = Math.Min(bottom, p.Y); top = Math.Max(top, p.Y);
                }
            return new Point { X = (left + right) / 2, Y = (bottom + top) / 2 };
        }
    }
}
