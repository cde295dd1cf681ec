using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinStatusBar
{
    /// <summary>Stand-in: a status bar docked at the bottom that draws the texts of its visible panels side by side.</summary>
    public class UltraStatusBar : Control, System.ComponentModel.ISupportInitialize
    {
        public UltraStatusBar() { Panels = new StatusPanelsCollection(this); Dock = DockStyle.Bottom; Height = 23; }
        public StatusPanelsCollection Panels { get; }
        public UIElementButtonStyle ButtonStyle { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            int x = 2;
            foreach (var p in Panels)
            {
                if (!p.Visible) continue;
                // Each visible panel is drawn as plain text at its fixed Width; panel styles,
                // sizing modes and appearances are not applied here, unlike Infragistics.
                TextRenderer.DrawText(e.Graphics, p.Text ?? "", Font, new Rectangle(x, 0, p.Width, Height), ForeColor, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                x += p.Width + 4;
            }
        }
    }
}
