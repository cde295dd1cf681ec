using System.Drawing;

namespace Infragistics.Win
{
    /// <summary>Stand-in: the look of a control or item (colours, image, alignment).</summary>
    public class Appearance
    {
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Color BorderColor { get; set; }
        public Color ForeColorDisabled { get; set; }
        public Color BackColorDisabled { get; set; }
        public FontData FontData { get; } = new FontData();
        public object Image { get; set; }
        public Image ImageBackground { get; set; }
        public ImageBackgroundStyle ImageBackgroundStyle { get; set; }
        public HAlign ImageHAlign { get; set; }
        public VAlign ImageVAlign { get; set; }
        public HAlign TextHAlign { get; set; }
        public VAlign TextVAlign { get; set; }
        public string TextHAlignAsString { get => TextHAlign.ToString(); set => TextHAlign = (HAlign)System.Enum.Parse(typeof(HAlign), value); }
        public string TextVAlignAsString { get => TextVAlign.ToString(); set => TextVAlign = (VAlign)System.Enum.Parse(typeof(VAlign), value); }
        public object Tag { get; set; }
        public Alpha ThemedElementAlpha { get; set; }
        /// <summary>
        /// Here the copy shares the original's FontData, so Bold set on either shows on both; the
        /// Infragistics Clone copies the font settings.
        /// </summary>
        public Appearance Clone() => (Appearance)MemberwiseClone();
    }

    public class FontData
    {
        public DefaultableBoolean Bold { get; set; }
        public string BoldAsString { get => Bold.ToString(); set => Bold = (DefaultableBoolean)System.Enum.Parse(typeof(DefaultableBoolean), value); }
    }
}
