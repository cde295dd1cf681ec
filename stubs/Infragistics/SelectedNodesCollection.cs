using System.Collections.Generic;

namespace Infragistics.Win.UltraWinTree
{
    /// <summary>Stand-in: the selected nodes of a tree, in the order they were selected.</summary>
    public class SelectedNodesCollection : System.Collections.IEnumerable
    {
        internal readonly List<UltraTreeNode> List = new List<UltraTreeNode>();
        public int Count => List.Count;
        public UltraTreeNode this[int index] => List[index];
        public object[] All => List.ToArray();
        public bool Contains(UltraTreeNode node) => List.Contains(node);
        public void Clear() { foreach (var n in List.ToArray()) n.Selected = false; }
        public void Add(UltraTreeNode node) => node.Selected = true;
        public object Clone() { var c = new SelectedNodesCollection(); c.List.AddRange(List); return c; }
        public void SortByPosition() => List.Sort((a, b) => UltraTreeNode.Flatten(a.Control?.Nodes).IndexOf(a) - UltraTreeNode.Flatten(b.Control?.Nodes).IndexOf(b));
        public NodeEnumerator GetEnumerator() => new NodeEnumerator(List);
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => new List<UltraTreeNode>(List).GetEnumerator();
    }
}
