namespace Infragistics.Win
{
    public enum VAlign { Default, Top, Middle, Bottom }
}
