// Stand-in for Infragistics.Win.Appearance (see Win.cs): the colour, bold font and vertical text
// alignment a control shows; controls that use it listen to Changed. Not the vendor's code.
using System;
using System.Drawing;

namespace Infragistics.Win
{
    public class Appearance
    {
        private Color _foreColor = Color.Empty;
        private string _textVAlign = "Default";

        public Appearance() { FontData = new FontData(this); }

        public event EventHandler Changed;

        public Color ForeColor { get => _foreColor; set { _foreColor = value; OnChanged(); } }

        public FontData FontData { get; }

        public string TextVAlignAsString { get => _textVAlign; set { _textVAlign = value; OnChanged(); } }

        internal void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    public class FontData
    {
        private readonly Appearance _owner;
        private DefaultableBoolean _bold = DefaultableBoolean.Default;

        internal FontData(Appearance owner) { _owner = owner; }

        public DefaultableBoolean Bold { get => _bold; set { _bold = value; _owner.OnChanged(); } }
    }
}
