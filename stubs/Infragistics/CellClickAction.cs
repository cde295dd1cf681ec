// Stand-in for Infragistics.Win.UltraWinTree.CellClickAction (see README).
namespace Infragistics.Win.UltraWinTree
{
    public enum CellClickAction { Default, EditCell, ActivateCell, SelectNodeOnly, Disabled }
}
