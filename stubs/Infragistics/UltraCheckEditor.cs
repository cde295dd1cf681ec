// Stand-in for Infragistics' UltraCheckEditor: a WinForms CheckBox with the styling flags the forms set.
namespace Infragistics.Win.UltraWinEditors
{
    public class UltraCheckEditor : System.Windows.Forms.CheckBox, System.ComponentModel.ISupportInitialize
    {
        public bool UseAppStyling { get; set; } = true;
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
