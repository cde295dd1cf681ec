// Stand-in for Infragistics' UltraButton: a WinForms Button with the styling flags the forms set;
// its appearance image is shown on it.
namespace Infragistics.Win.Misc
{
    public class UltraButton : System.Windows.Forms.Button
    {
        private Appearance _appearance = new Appearance();
        public Appearance Appearance { get => _appearance; set { _appearance = value ?? new Appearance(); Image = (_appearance.Image ?? _appearance.ImageBackground) as System.Drawing.Image; } }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public bool UseAppStyling { get; set; } = true;
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool ShowFocusRect { get; set; }
        public bool ShowOutline { get; set; }
    }
}
