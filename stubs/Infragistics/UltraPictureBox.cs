namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Stand-in: a WinForms picture box showing its image zoomed.</summary>
    public class UltraPictureBox : System.Windows.Forms.PictureBox
    {
        public UltraPictureBox() { SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom; }
        public new UIElementBorderStyle BorderStyle { get; set; }
        public System.Drawing.Color BorderShadowColor { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; }
    }
}
