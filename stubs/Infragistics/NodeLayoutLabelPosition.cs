// Stand-in for Infragistics.Win.UltraWinTree.NodeLayoutLabelPosition (see README).
namespace Infragistics.Win.UltraWinTree
{
    public enum NodeLayoutLabelPosition { Default, None, Top, Left, LabelOnly }
}
