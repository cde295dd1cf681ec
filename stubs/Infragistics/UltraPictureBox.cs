namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Stand-in: a WinForms picture box showing its image zoomed unless ScaleImage says Never.</summary>
    public class UltraPictureBox : System.Windows.Forms.PictureBox
    {
        public UltraPictureBox() { SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom; }
        public new UIElementBorderStyle BorderStyle
        {
            get => base.BorderStyle == System.Windows.Forms.BorderStyle.None ? UIElementBorderStyle.None : UIElementBorderStyle.Solid;
            set => base.BorderStyle = value == UIElementBorderStyle.None || value == UIElementBorderStyle.Default
                ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }
        /// <summary>
        /// Every value but Never zooms and then reads back as Always, unlike Infragistics, which
        /// keeps the value set.
        /// </summary>
        public ScaleImage ScaleImage
        {
            get => SizeMode == System.Windows.Forms.PictureBoxSizeMode.Zoom ? ScaleImage.Always : ScaleImage.Never;
            set => SizeMode = value == ScaleImage.Never ? System.Windows.Forms.PictureBoxSizeMode.Normal : System.Windows.Forms.PictureBoxSizeMode.Zoom;
        }
        public System.Drawing.Color BorderShadowColor { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; }
    }
}
