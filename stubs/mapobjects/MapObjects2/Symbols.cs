// Stand-in for the COM map control's object library (MapObjects2): symbols, with the drawing
// of markers, lines and fills in them. Colours are OLE colours (0x00BBGGRR).
using System;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace MapObjects2
{
    public enum SymbolTypeConstants
    {
        moPointSymbol = 0,
        moLineSymbol = 1,
        moFillSymbol = 2
    }

    public enum MarkerStyleConstants
    {
        moCircleMarker = 0,
        moTrueTypeMarker = 4
    }

    public enum FillStyleConstants
    {
        moSolidFill = 0,
        moTransparentFill = 1
    }

    public enum AlignmentConstants
    {
        moAlignLeft = 0,
        moAlignRight = 1,
        moAlignCenter = 2,
        moAlignTop = 3,
        moAlignBottom = 4
    }

    public class Symbol
    {
        public SymbolTypeConstants SymbolType { get; set; }
        /// <summary>A MarkerStyleConstants value for point symbols, a FillStyleConstants value for fills.</summary>
        public int Style { get; set; }
        public int Color { get; set; }
        /// <summary>Points for a TrueType marker, pixels for other markers and line widths.</summary>
        public int Size { get; set; } = 1;
        public int CharacterIndex { get; set; }
        public stdole.StdFont Font { get; set; } = new stdole.StdFont();
        public bool Outline { get; set; }
        public int OutlineColor { get; set; }

        internal static Font ToFont(stdole.StdFont font, float size)
        {
            var style = FontStyle.Regular;
            if (font.Bold) style |= FontStyle.Bold;
            if (font.Italic) style |= FontStyle.Italic;
            if (font.Underline) style |= FontStyle.Underline;
            if (font.Strikethrough) style |= FontStyle.Strikeout;
            return new Font(font.Name, Math.Max(1f, size), style, GraphicsUnit.Point);
        }

        internal void DrawMarker(Graphics g, PointF at)
        {
            using (var brush = new SolidBrush(ColorTranslator.FromOle(Color)))
            {
                if (Style == (int)MarkerStyleConstants.moTrueTypeMarker)
                {
                    using (var font = ToFont(Font, Size))
                    using (var format = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center })
                        g.DrawString(((char)CharacterIndex).ToString(), font, brush, at, format);
                    return;
                }
                // Every style other than moTrueTypeMarker draws as a filled circle here, while
                // MapObjects2 also draws square, triangle and cross markers.
                float d = Math.Max(1, Size);
                g.FillEllipse(brush, at.X - d / 2, at.Y - d / 2, d, d);
                if (Outline)
                    using (var pen = new Pen(ColorTranslator.FromOle(OutlineColor)))
                        g.DrawEllipse(pen, at.X - d / 2, at.Y - d / 2, d, d);
            }
        }

        internal void DrawLine(Graphics g, PointF[] points)
        {
            if (points.Length < 2) return;
            // Style is not read, so every line is solid here, while MapObjects2 line symbols can
            // also be dashed or dotted.
            using (var pen = new Pen(ColorTranslator.FromOle(Color), Math.Max(1, Size)))
                g.DrawLines(pen, points);
        }

        internal void DrawFill(Graphics g, GraphicsPath path)
        {
            // Every style other than moTransparentFill fills solid here, while MapObjects2 also
            // has hatched fill styles.
            if (Style != (int)FillStyleConstants.moTransparentFill)
                using (var brush = new SolidBrush(ColorTranslator.FromOle(Color)))
                    g.FillPath(brush, path);
            if (Outline)
                using (var pen = new Pen(ColorTranslator.FromOle(OutlineColor)))
                    g.DrawPath(pen, path);
        }
    }

    public class TextSymbol
    {
        public int Color { get; set; }
        public stdole.StdFont Font { get; set; } = new stdole.StdFont();
        public AlignmentConstants HorizontalAlignment { get; set; } = AlignmentConstants.moAlignLeft;
        public AlignmentConstants VerticalAlignment { get; set; } = AlignmentConstants.moAlignTop;

        private static StringAlignment align(AlignmentConstants a)
        {
            if (a == AlignmentConstants.moAlignCenter) return StringAlignment.Center;
            if (a == AlignmentConstants.moAlignRight || a == AlignmentConstants.moAlignBottom) return StringAlignment.Far;
            return StringAlignment.Near;
        }

        /// <summary>Draws text anchored at a point, turned by angle degrees counter-clockwise.</summary>
        internal void Draw(Graphics g, string text, PointF at, float angle)
        {
            var state = g.Save();
            g.TranslateTransform(at.X, at.Y);
            g.RotateTransform(-angle);
            using (var font = Symbol.ToFont(Font, (float)Font.Size))
            using (var brush = new SolidBrush(ColorTranslator.FromOle(Color)))
            using (var format = new StringFormat { Alignment = align(HorizontalAlignment), LineAlignment = align(VerticalAlignment) })
                g.DrawString(text, font, brush, PointF.Empty, format);
            g.Restore(state);
        }
    }
}
