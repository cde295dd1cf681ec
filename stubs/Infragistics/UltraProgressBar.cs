namespace Infragistics.Win.UltraWinProgressBar
{
    /// <summary>Stand-in: a WinForms progress bar.</summary>
    public class UltraProgressBar : System.Windows.Forms.ProgressBar
    {
        public Appearance Appearance { get; set; } = new Appearance();
        /// <summary>
        /// Style is only stored and never drawn.
        /// </summary>
        public new ProgressBarStyle Style { get; set; }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
    }
}
