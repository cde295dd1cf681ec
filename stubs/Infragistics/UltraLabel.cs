namespace Infragistics.Win.Misc
{
    /// <summary>Stand-in: a WinForms label.</summary>
    public class UltraLabel : System.Windows.Forms.Label
    {
        private Appearance _appearance = new Appearance();
        public Appearance Appearance { get => _appearance; set { _appearance = value ?? new Appearance(); if (_appearance.Image is System.Drawing.Image i) Image = i; } }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
    }
}
