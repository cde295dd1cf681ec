namespace Infragistics.Win.UltraWinToolTip
{
    /// <summary>Stand-in: the tooltip text and title of one control.</summary>
    public class UltraToolTipInfo
    {
        public UltraToolTipInfo() { }
        public UltraToolTipInfo(string toolTipText, ToolTipImage toolTipImage, string toolTipTitle, DefaultableBoolean enabled) { ToolTipText = toolTipText; ToolTipImage = toolTipImage; ToolTipTitle = toolTipTitle; Enabled = enabled; }
        public string ToolTipText { get; set; }
        /// <summary>Formatted text (the stand-in shows it as plain text).</summary>
        public string ToolTipTextFormatted { get => ToolTipText; set => ToolTipText = value; }
        public string ToolTipTitle { get; set; }
        public ToolTipImage ToolTipImage { get; set; }
        public DefaultableBoolean Enabled { get; set; }
    }
}
