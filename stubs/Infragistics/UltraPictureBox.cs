// Stand-in for Infragistics.Win.UltraWinEditors.UltraPictureBox (see README): a WinForms picture box.
using System.Drawing;

namespace Infragistics.Win.UltraWinEditors
{
    public class UltraPictureBox : System.Windows.Forms.PictureBox
    {
        public Color BorderShadowColor { get; set; }
        public new UIElementBorderStyle BorderStyle
        {
            get => base.BorderStyle == System.Windows.Forms.BorderStyle.None ? UIElementBorderStyle.None : UIElementBorderStyle.Solid;
            set => base.BorderStyle = value == UIElementBorderStyle.None || value == UIElementBorderStyle.Default
                ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }
        public ScaleImage ScaleImage
        {
            get => SizeMode == System.Windows.Forms.PictureBoxSizeMode.Zoom ? ScaleImage.Always : ScaleImage.Never;
            set => SizeMode = value == ScaleImage.Never ? System.Windows.Forms.PictureBoxSizeMode.Normal : System.Windows.Forms.PictureBoxSizeMode.Zoom;
        }
    }
}
