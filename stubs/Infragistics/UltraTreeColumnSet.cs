// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeColumnSet (see README): the columns a node
// gives cells for.
namespace Infragistics.Win.UltraWinTree
{
    public class UltraTreeColumnSet
    {
        public string Key { get; set; }
        public UltraTreeNodeColumnsCollection Columns { get; } = new UltraTreeNodeColumnsCollection();
        public NodeLayoutLabelPosition LabelPosition { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
    }
}
