namespace Infragistics.Win.UltraWinStatusBar
{
    /// <summary>Stand-in: one panel of the status bar; a new text repaints the bar.</summary>
    public class UltraStatusPanel
    {
        private string _text;
        internal UltraStatusBar Owner;
        public string Key { get; set; }
        public string Text { get => _text; set { _text = value; Owner?.Invalidate(); } }
        public int Width { get; set; } = 100;
        public bool Visible { get; set; } = true;
        public DefaultableBoolean WrapText { get; set; }
        public PanelSizingMode SizingMode { get; set; }
        public PanelStyle Style { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
    }
}
