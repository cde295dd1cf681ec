namespace Infragistics.Win.UltraWinStatusBar
{
    public enum ViewStyle { Default, Standard, Office2003, Office2007, VisualStudio2005 }
}
