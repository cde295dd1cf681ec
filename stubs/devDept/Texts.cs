// Stand-in for Eyeshot's text labels (see README): they keep their anchor, text, font, colour
// and alignment; nothing is drawn.
using System.Drawing;
using devDept.Geometry;

namespace devDept.Eyeshot.Labels
{
    public abstract class Text : Label
    {
        protected Text(double x, double y, double z, string text, Font font, Color color) : base(new Point3D(x, y, z))
        {
            String = text; Font = font; Color = color;
        }

        public string String { get; set; }
        public Font Font { get; set; }
        public Color Color { get; set; }
        public ContentAlignment Alignment { get; set; } = ContentAlignment.MiddleCenter;
    }

    public class TextOnly : Text
    {
        public TextOnly(double x, double y, double z, string text, Font font, Color color) : base(x, y, z, text, font, color) { }
    }

    public class OutlinedText : Text
    {
        public OutlinedText(double x, double y, double z, string text, Font font) : base(x, y, z, text, font, Color.Black) { }

        public bool Vertical { get; set; }
    }
}
