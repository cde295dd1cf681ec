namespace Infragistics.Win
{
    [System.Flags]
    public enum DrawPhase { None = 0, BeforeDrawElement = 1, BeforeDrawBackColor = 2, BeforeDrawForeground = 4, AfterDrawElement = 8 }
}
