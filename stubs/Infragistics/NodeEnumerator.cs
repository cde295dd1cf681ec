using System.Collections.Generic;

namespace Infragistics.Win.UltraWinTree
{
    /// <summary>Stand-in: walks a copy of a node list, so nodes may move while it runs.</summary>
    public class NodeEnumerator
    {
        private readonly List<UltraTreeNode> _nodes; private int _i = -1;
        public NodeEnumerator(IEnumerable<UltraTreeNode> nodes) { _nodes = new List<UltraTreeNode>(nodes); }
        public bool MoveNext() => ++_i < _nodes.Count;
        public UltraTreeNode Current => _nodes[_i];
        public void Reset() => _i = -1;
    }
}
