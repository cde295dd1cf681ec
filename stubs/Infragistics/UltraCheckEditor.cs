namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Stand-in: a WinForms check box with the update bracket the callers use.</summary>
    public class UltraCheckEditor : System.Windows.Forms.CheckBox
    {
        private int _updating;
        public bool IsUpdating => _updating > 0;
        public void BeginUpdate() => _updating++;
        public void EndUpdate() { if (_updating > 0) _updating--; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
    }
}
