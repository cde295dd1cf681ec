// Stand-in for Infragistics.Win.UltraWinTree.ButtonDisplayStyle (see README).
namespace Infragistics.Win.UltraWinTree
{
    public enum ButtonDisplayStyle { Default, UseControlDefault, Always, OnMouseEnter, OnCellActivate }
}
