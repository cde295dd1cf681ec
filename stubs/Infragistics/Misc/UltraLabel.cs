// Stand-in for Infragistics.Win.Misc.UltraLabel: a WinForms label that shows its Appearance
// (colour, bold, vertical alignment). Not the vendor's code.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public class UltraLabel : Label
    {
        private Appearance _appearance;

        public Appearance Appearance
        {
            get
            {
                if (_appearance == null) Appearance = new Appearance();
                return _appearance;
            }
            set
            {
                if (_appearance != null) _appearance.Changed -= AppearanceChanged;
                _appearance = value;
                if (_appearance != null) _appearance.Changed += AppearanceChanged;
                AppearanceChanged(this, EventArgs.Empty);
            }
        }

        private void AppearanceChanged(object sender, EventArgs e)
        {
            if (_appearance == null) return;
            if (!_appearance.ForeColor.IsEmpty) ForeColor = _appearance.ForeColor;
            Font = new Font(Font, _appearance.FontData.Bold == DefaultableBoolean.True ? FontStyle.Bold : FontStyle.Regular);
            TextAlign = _appearance.TextVAlignAsString == "Middle" ? ContentAlignment.MiddleLeft : ContentAlignment.TopLeft;
        }
    }
}
