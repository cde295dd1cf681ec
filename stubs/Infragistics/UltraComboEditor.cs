// Stand-in for Infragistics.Win.UltraWinEditors.UltraComboEditor (see README): a WinForms combo
// box whose items are ValueListItems.
using System.ComponentModel;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraComboEditor : System.Windows.Forms.ComboBox, ISupportInitialize
    {
        public void Clear()
        {
            Items.Clear();
            Text = string.Empty;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
