// Stand-in for the OLE font object (stdole.StdFont) that the map control's symbols take: the
// description of a font, which the map stand-in (stubs/mapobjects) turns into a System.Drawing
// font when it draws.
namespace stdole
{
    public class StdFont
    {
        public string Name { get; set; } = "Arial";
        /// <summary>In points.</summary>
        public decimal Size { get; set; } = 10;
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public bool Underline { get; set; }
        public bool Strikethrough { get; set; }
    }
}
