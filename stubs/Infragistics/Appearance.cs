// Stand-in for Infragistics.Win.Appearance (see README): the look a control or item takes on.
using System.Drawing;

namespace Infragistics.Win
{
    public class Appearance
    {
        public Color BackColor { get; set; } = Color.Empty;
        public Color ForeColor { get; set; } = Color.Empty;
        public FontData FontData { get; } = new FontData();
        public object Image { get; set; }
        public string TextHAlignAsString { get; set; }
        public string TextVAlignAsString { get; set; }
    }

    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
    }
}
