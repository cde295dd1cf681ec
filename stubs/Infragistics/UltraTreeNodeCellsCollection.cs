// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeNodeCellsCollection (see README): a node's
// cells, one per column of its column set.
using System.Collections.Generic;
using System.Linq;

namespace Infragistics.Win.UltraWinTree
{
    public class UltraTreeNodeCellsCollection
    {
        private readonly UltraTreeNode _node;
        private readonly List<UltraTreeNodeCell> _cells = new List<UltraTreeNodeCell>();

        internal UltraTreeNodeCellsCollection(UltraTreeNode node) { _node = node; }

        private List<UltraTreeNodeCell> Cells
        {
            get
            {
                var columns = _node.Override.ColumnSet?.Columns.ToList() ?? new List<UltraTreeNodeColumn>();
                _cells.RemoveAll(c => !columns.Contains(c.Column));
                foreach (var column in columns.Where(col => _cells.All(c => c.Column != col))) _cells.Add(new UltraTreeNodeCell(_node, column));
                return _cells.OrderBy(c => columns.IndexOf(c.Column)).ToList();
            }
        }

        public int Count => Cells.Count;
        public UltraTreeNodeCell this[int index] => Cells[index];
        public UltraTreeNodeCell this[string key] => Cells.First(c => c.Column.Key == key);
    }
}
