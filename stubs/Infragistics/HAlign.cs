namespace Infragistics.Win
{
    public enum HAlign { Default, Left, Center, Right }
}
