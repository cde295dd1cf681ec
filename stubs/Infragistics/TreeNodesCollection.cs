// Stand-in for Infragistics.Win.UltraWinTree.TreeNodesCollection (see README): child nodes; a node
// added here leaves the collection it was in before.
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public class TreeNodesCollection : IEnumerable<UltraTreeNode>
    {
        private readonly TreeNodeCollection _nodes;
        private readonly List<UltraTreeNode> _list = new List<UltraTreeNode>();

        internal TreeNodesCollection(TreeNodeCollection nodes) { _nodes = nodes; }

        public int Count => _list.Count;
        public UltraTreeNode this[int index] => _list[index];

        public UltraTreeNode Add(UltraTreeNode node)
        {
            node.Owner?.Remove(node);
            _nodes.Add(node.TreeNode);
            _list.Add(node);
            node.Owner = this;
            return node;
        }

        public void Remove(UltraTreeNode node)
        {
            if (!_list.Remove(node)) return;
            node.TreeNode.Remove();
            node.Owner = null;
        }

        public void Clear()
        {
            foreach (var node in _list) node.Owner = null;
            _list.Clear();
            _nodes.Clear();
        }

        public IEnumerator<UltraTreeNode> GetEnumerator() => _list.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }
}
