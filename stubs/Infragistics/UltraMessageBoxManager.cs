// Stand-in for Infragistics.Win.UltraMessageBox.UltraMessageBoxManager (see README): shows the
// message through the WinForms MessageBox, formatted text as plain text, footer below the text.
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Infragistics.Win.UltraMessageBox
{
    public class UltraMessageBoxManager
    {
        private static string Plain(string formatted) => formatted == null ? null : Regex.Replace(formatted, "<[^>]*>", string.Empty);

        public DialogResult ShowMessageBox(UltraMessageBoxInfo info)
        {
            var text = info.Text ?? Plain(info.TextFormatted);
            var footer = info.Footer ?? Plain(info.FooterFormatted);
            if (!string.IsNullOrEmpty(footer)) text += "\n\n" + footer;
            return MessageBox.Show(text, info.Caption, info.Buttons, info.Icon);
        }
    }
}
