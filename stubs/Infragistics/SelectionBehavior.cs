namespace Infragistics.Win.UltraWinTree
{
    public enum SelectionBehavior { Default, SingleSelect, MultiSelect, SelectNodeOnly }
}
