namespace Infragistics.Win.UltraWinStatusBar
{
    public enum PanelSizingMode { Fixed, Adjustable, Automatic, Spring }
}
