// Stand-in for Infragistics.Win.UltraWinTree.ViewStyle (see README): how a tree lays out nodes and cells.
namespace Infragistics.Win.UltraWinTree
{
    public enum ViewStyle { Default, Standard, OutlookExpress, Grid, FreeForm }
}
