// Stand-in for Infragistics.Win.UltraMessageBox.UltraMessageBoxInfo (see README): what a message box shows.
using System.Windows.Forms;

namespace Infragistics.Win.UltraMessageBox
{
    public class UltraMessageBoxInfo
    {
        public string Caption { get; set; }
        public string Text { get; set; }
        public string TextFormatted { get; set; }
        public string Footer { get; set; }
        public string FooterFormatted { get; set; }
        public MessageBoxButtons Buttons { get; set; }
        public MessageBoxIcon Icon { get; set; }
        /// <summary>
        /// StartPosition is kept, but the box here is not placed by it.
        /// </summary>
        public DialogStartPosition StartPosition { get; set; }
    }
}
