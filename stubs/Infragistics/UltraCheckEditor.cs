// Stand-in for Infragistics' UltraCheckEditor: a WinForms CheckBox with the styling flags the forms set
// and the update bracket the callers use.
namespace Infragistics.Win.UltraWinEditors
{
    public class UltraCheckEditor : System.Windows.Forms.CheckBox, System.ComponentModel.ISupportInitialize
    {
        private int _updating;
        public bool IsUpdating => _updating > 0;
        public void BeginUpdate() => _updating++;
        public void EndUpdate() { if (_updating > 0) _updating--; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; } = true;
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
