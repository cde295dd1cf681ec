namespace Infragistics.Win.UltraWinStatusBar
{
    public enum PanelStyle { Text, Progress, Boolean, AutoStatusText, Button, Control, Date, Time, KeyState, MDIList, CursorPosition, StateButton, Marquee, ControlContainer }
}
