namespace Infragistics.Win.UltraWinTree
{
    /// <summary>Stand-in: node settings of a tree or of one node (a node's own setting wins over the tree's).</summary>
    public class Override
    {
        public NodeStyle NodeStyle { get; set; }
        public SelectType SelectionType { get; set; }
        public Appearance NodeAppearance { get; set; } = new Appearance();
        public Appearance ExpandedNodeAppearance { get; set; } = new Appearance();
        public Appearance SelectedNodeAppearance { get; set; } = new Appearance();
        public int NodeSpacingAfter { get; set; }
        public int NodeSpacingBefore { get; set; }
        public UltraTreeColumnSet ColumnSet { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public DefaultableBoolean ReserveCheckBoxSpace { get; set; }
        public System.Drawing.Size ImageSize { get; set; }
    }
}
