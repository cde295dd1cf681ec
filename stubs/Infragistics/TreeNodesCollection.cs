using System.Collections.Generic;

namespace Infragistics.Win.UltraWinTree
{
    /// <summary>Stand-in: the child nodes of a tree or node, by index or key.</summary>
    public class TreeNodesCollection : System.Collections.IEnumerable
    {
        internal readonly List<UltraTreeNode> List = new List<UltraTreeNode>();
        internal TreeNodesCollection(UltraTree tree, UltraTreeNode parent) { Tree = tree; ParentNode = parent; }
        internal UltraTree Tree;
        public UltraTreeNode ParentNode { get; }
        public int Count => List.Count;
        public UltraTreeNode this[int index] => List[index];
        public UltraTreeNode this[string key] => List.Find(n => n.Key == key);
        public UltraTreeNode Add() => Add(new UltraTreeNode());
        public UltraTreeNode Add(string key) => Add(key, key);
        public UltraTreeNode Add(string key, string text) => Add(new UltraTreeNode(key, text));
        public UltraTreeNode Add(UltraTreeNode node) { Insert(List.Count, node); return node; }
        public void AddRange(UltraTreeNode[] nodes) { foreach (var n in nodes) Add(n); }
        public void Insert(int index, UltraTreeNode node)
        {
            if (node.ParentNodesCollection?.List.Remove(node) == true) node.Attach(null); // a moved node loses its selection
            List.Insert(System.Math.Min(index, List.Count), node);
            node.Attach(this);
            Tree?.Changed();
        }
        public void Remove(UltraTreeNode node) { if (List.Remove(node)) { node.Attach(null); Tree?.Changed(); } }
        public void RemoveAt(int index) => Remove(List[index]);
        public void Clear() { foreach (var n in List.ToArray()) n.Attach(null); List.Clear(); Tree?.Changed(); }
        public int IndexOf(UltraTreeNode node) => List.IndexOf(node);
        public bool Contains(UltraTreeNode node) => List.Contains(node);
        public bool Exists(string key) => List.Exists(n => n.Key == key);
        public object[] All => List.ToArray();
        public NodeEnumerator GetEnumerator() => new NodeEnumerator(List);
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => new List<UltraTreeNode>(List).GetEnumerator();
    }
}
