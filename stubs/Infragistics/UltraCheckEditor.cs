// Stand-in for Infragistics.Win.UltraWinEditors.UltraCheckEditor (see README): a WinForms check box.
using System.ComponentModel;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraCheckEditor : System.Windows.Forms.CheckBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }
}
