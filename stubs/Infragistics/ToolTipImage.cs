namespace Infragistics.Win
{
    public enum ToolTipImage { Default, None, Error, Info, Warning, Custom }
}
