// Stand-in for Infragistics.Win.Misc.UltraLabel (see README): a WinForms label that takes its
// back colour and text alignment from its Appearance.
using System.Drawing;

namespace Infragistics.Win.Misc
{
    public class UltraLabel : System.Windows.Forms.Label
    {
        private Appearance _appearance = new Appearance();

        /// <summary>The space around the text: width left and right, height above and below.</summary>
        public new Size Padding
        {
            get => new Size(base.Padding.Left, base.Padding.Top);
            set => base.Padding = new System.Windows.Forms.Padding(value.Width, value.Height, value.Width, value.Height);
        }

        public Appearance Appearance
        {
            get => _appearance;
            set
            {
                _appearance = value ?? new Appearance();
                if (!_appearance.BackColor.IsEmpty) BackColor = _appearance.BackColor;
                string h = _appearance.TextHAlignAsString ?? "Left", v = _appearance.TextVAlignAsString ?? "Top";
                TextAlign = (ContentAlignment)System.Enum.Parse(typeof(ContentAlignment), v + h);
            }
        }
    }
}
