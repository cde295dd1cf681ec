// Stand-in for Infragistics.Win.UltraWinTree.ColumnAutoSizeMode (see README).
namespace Infragistics.Win.UltraWinTree
{
    public enum ColumnAutoSizeMode { Default, None, VisibleNodes, AllNodes, AllNodesWithDescendants }
}
