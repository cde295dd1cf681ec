namespace Infragistics.Win.Misc
{
    /// <summary>Stand-in: a WinForms button (drop-down part not needed by the callers).</summary>
    public class UltraDropDownButton : System.Windows.Forms.Button
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementButtonStyle ButtonStyle { get; set; }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
    }
}
