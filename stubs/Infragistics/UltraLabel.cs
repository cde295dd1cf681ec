using System.Drawing;

namespace Infragistics.Win.Misc
{
    /// <summary>Stand-in: a WinForms label taking its image, back colour and text alignment from its Appearance.</summary>
    public class UltraLabel : System.Windows.Forms.Label
    {
        private Appearance _appearance = new Appearance();
        public Appearance Appearance
        {
            get => _appearance;
            set
            {
                _appearance = value ?? new Appearance();
                if (_appearance.Image is Image i) Image = i;
                if (!_appearance.BackColor.IsEmpty) BackColor = _appearance.BackColor;
                HAlign h = _appearance.TextHAlign == HAlign.Default ? HAlign.Left : _appearance.TextHAlign;
                VAlign v = _appearance.TextVAlign == VAlign.Default ? VAlign.Top : _appearance.TextVAlign;
                TextAlign = (ContentAlignment)System.Enum.Parse(typeof(ContentAlignment), v.ToString() + h);
            }
        }
        /// <summary>The space around the text: width left and right, height above and below.</summary>
        public new Size Padding
        {
            get => new Size(base.Padding.Left, base.Padding.Top);
            set => base.Padding = new System.Windows.Forms.Padding(value.Width, value.Height, value.Width, value.Height);
        }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
    }
}
