namespace Infragistics.Win
{
    public enum ToolTipDisplayStyle { Default, Standard, BalloonTip, Office2007, WindowsVista }
}
