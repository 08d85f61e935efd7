// Stand-in for the COM map control's object library (MapObjects2): its shapes, in map
// coordinates with y growing upwards (Top is the larger y of a rectangle).
using System;
using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("AxMapObjects2")]

namespace MapObjects2
{
    public enum ShapeTypeConstants
    {
        moShapeTypePoint = 21,
        moShapeTypeLine = 22,
        moShapeTypePolygon = 23,
        moShapeTypeMultipoint = 26
    }

    public class Point
    {
        public double X { get; set; }
        public double Y { get; set; }
    }

    /// <summary>An object, like the control's: a rectangle passed on is the same rectangle.</summary>
    public class Rectangle
    {
        public double Left { get; set; }
        public double Right { get; set; }
        public double Top { get; set; }
        public double Bottom { get; set; }

        public double Width => Right - Left;
        public double Height => Top - Bottom;

        /// <summary>The rectangle that bounds this shape: a copy of it.</summary>
        public Rectangle Extent => new Rectangle { Left = Left, Right = Right, Top = Top, Bottom = Bottom };

        public bool IsPointIn(Point point)
        {
            return point.X >= Math.Min(Left, Right) && point.X <= Math.Max(Left, Right)
                && point.Y >= Math.Min(Bottom, Top) && point.Y <= Math.Max(Bottom, Top);
        }

        /// <summary>Scales width and height by factor about the centre.</summary>
        public void ScaleRectangle(double factor)
        {
            double cx = (Left + Right) / 2, cy = (Top + Bottom) / 2;
            double hw = Width * factor / 2, hh = Height * factor / 2;
            Left = cx - hw; Right = cx + hw; Bottom = cy - hh; Top = cy + hh;
        }

        public void Offset(double deltaX, double deltaY)
        {
            Left += deltaX; Right += deltaX; Top += deltaY; Bottom += deltaY;
        }
    }

    /// <summary>The ellipse inscribed in its bounding rectangle.</summary>
    public class Ellipse : Rectangle
    {
        public new bool IsPointIn(Point point)
        {
            double a = Width / 2, b = Height / 2;
            if (a == 0 || b == 0) return false;
            double dx = (point.X - (Left + Right) / 2) / a, dy = (point.Y - (Top + Bottom) / 2) / b;
            return dx * dx + dy * dy <= 1;
        }
    }
}
