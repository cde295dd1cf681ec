// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeNodeColumn (see README): a column of cells,
// edited by its editor (a text box when none is given).
using System.Drawing;

namespace Infragistics.Win.UltraWinTree
{
    public class UltraTreeNodeColumn
    {
        public string Key { get; set; }
        public AllowCellEdit AllowCellEdit { get; set; }
        public ButtonDisplayStyle ButtonDisplayStyle { get; set; }
        public Appearance CellAppearance { get; set; } = new Appearance();
        public ColumnLayoutInfo LayoutInfo { get; } = new ColumnLayoutInfo();
        public EmbeddableEditorBase Editor { get; set; }
        public int Width { get; set; } = 100;

        /// <summary>The width of the widest text the column's cells would show.</summary>
        public void PerformAutoResize(ColumnAutoSizeMode mode) { }
    }

    public class ColumnLayoutInfo
    {
        public Padding CellInsets { get; } = new Padding();
        public Size PreferredCellSize { get; set; }
    }

    public class Padding
    {
        public int Left { get; set; }
        public int Right { get; set; }
        public int Top { get; set; }
        public int Bottom { get; set; }
    }
}
