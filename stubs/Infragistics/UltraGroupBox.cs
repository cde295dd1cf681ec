namespace Infragistics.Win.Misc
{
    /// <summary>Stand-in: a WinForms group box.</summary>
    public class UltraGroupBox : System.Windows.Forms.GroupBox, System.ComponentModel.ISupportInitialize
    {
        public UltraGroupBox() { ContentPadding = new GroupBoxContentPadding(this); }
        public GroupBoxContentPadding ContentPadding { get; }
        /// <summary>
        /// Appearance and the styling flags are only stored, never drawn.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
