/*
 * Keeps a node's state in fields and finds its parent and tree through ParentNodesCollection.
 * Setting Text, Visible, Enabled, Expanded, CheckedState or selection calls the tree's Changed,
 * which rebuilds the shown TreeView unless an update is under way; View links the node to its
 * current TreeNode.
 */
using System.Collections.Generic;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    /// <summary>Stand-in: a node of an UltraTree (key, text, children, check state, visibility, selection).
    /// Setting CheckedState raises the tree's BeforeCheck/AfterCheck, as the user's click does.</summary>
    public class UltraTreeNode : System.IDisposable
    {
        private string _text;
        private bool _visible = true, _enabled = true, _expanded, _selected;
        private CheckState _checked;
        public UltraTreeNode() { Nodes = new TreeNodesCollection(null, this); }
        public UltraTreeNode(string key) : this(key, key) { }
        public UltraTreeNode(string key, string text) : this() { Key = key; _text = text; }

        public string Key { get; set; }
        public string Text { get => _text; set { _text = value; Control?.Changed(); } }
        public object Tag { get; set; }
        public TreeNodesCollection Nodes { get; }
        public TreeNodesCollection ParentNodesCollection { get; private set; }
        public UltraTreeNode Parent => ParentNodesCollection?.ParentNode;
        public UltraTree Control => ParentNodesCollection?.Tree;
        public int Index => ParentNodesCollection?.IndexOf(this) ?? -1;
        public int Level => Parent == null ? 0 : Parent.Level + 1;
        public bool HasNodes => Nodes.Count > 0;
        public Override Override { get; set; } = new Override();
        private UltraTreeNodeCellsCollection _cells;
        public UltraTreeNodeCellsCollection Cells => _cells ??= new UltraTreeNodeCellsCollection(this);
        public List<object> LeftImages { get; } = new List<object>();
        /// <summary>
        /// Right images are stored but never drawn in this stub; Infragistics draws them after the
        /// node's text.
        /// </summary>
        public List<object> RightImages { get; } = new List<object>();
        public int ItemHeightResolved => View?.TreeView?.ItemHeight ?? System.Math.Max(System.Windows.Forms.Control.DefaultFont.Height + 3, 16);
        public bool IsInView => View?.IsVisible ?? false;
        public NodeStyle NodeStyleResolved => Override.NodeStyle != NodeStyle.Default ? Override.NodeStyle : Control?.Override.NodeStyle ?? NodeStyle.Standard;
        public bool Visible { get => _visible; set { _visible = value; Control?.Changed(); } }
        public bool Enabled { get => _enabled; set { _enabled = value; Control?.Changed(); } }
        public bool Expanded { get => _expanded; set { _expanded = value; Control?.Changed(); } }
        internal TreeNode View;
        /// <summary>Where the node is drawn in its tree (empty while not shown).</summary>
        public System.Drawing.Rectangle Bounds => View?.Bounds ?? System.Drawing.Rectangle.Empty;

        public CheckState CheckedState
        {
            get => _checked;
            set
            {
                if (_checked == value) return;
                var tree = Control;
                var args = new BeforeCheckEventArgs(this, value);
                tree?.RaiseBeforeCheck(args);
                if (args.Cancel) { tree?.Changed(); return; }
                _checked = value;
                tree?.RaiseAfterCheck(this);
                tree?.Changed();
            }
        }

        /// <summary>Setting it to True asks the tree (BeforeSelect may refuse).</summary>
        public bool Selected { get => _selected; set => SetSelected(value, true); }

        internal void SetSelected(bool value, bool ask)
        {
            if (_selected == value) return;
            if (value && ask && Control != null && !Control.MaySelect(this)) return;
            _selected = value;
            var sel = Control?.SelectedNodes.List;
            if (sel != null) { if (value) sel.Add(this); else sel.Remove(this); Control.RaiseAfterSelect(); }
            Control?.Changed();
        }

        /// <summary>Unselected without AfterSelect, as another node is selected.</summary>
        internal void Drop() { _selected = false; Control?.SelectedNodes.List.Remove(this); }

        public UltraTreeNode NextVisibleNode
        {
            get { var all = Flatten(Control?.Nodes); for (int i = all.IndexOf(this) + 1; i < all.Count; i++) if (all[i].IsShown) return all[i]; return null; }
        }

        internal bool IsShown => _visible && (Parent == null || (Parent.IsShown && Parent.Expanded));

        public void BringIntoView() => View?.EnsureVisible();
        /// <summary>
        /// makeNodeFirst is ignored here; Infragistics scrolls the node to the top when it is true.
        /// </summary>
        public void BringIntoView(bool makeNodeFirst) => View?.EnsureVisible();
        public void ExpandAll() { Expanded = true; foreach (var n in Nodes.List) n.ExpandAll(); }
        public void Dispose() { }
        public override string ToString() => Text;
        public void Remove() => ParentNodesCollection?.Remove(this);
        public void Reposition(TreeNodesCollection nodes) => nodes.Insert(nodes.Count, this);
        public void Reposition(TreeNodesCollection nodes, int index) => nodes.Insert(index, this);
        public void Reposition(UltraTreeNode node, NodePosition position)
        {
            if (node == this) return;
            var coll = node.ParentNodesCollection;
            if (position == NodePosition.First) { coll.Insert(0, this); return; }
            if (position == NodePosition.Last) { coll.Insert(coll.Count, this); return; }
            coll.List.Remove(this);
            coll.Insert(coll.IndexOf(node) + (position == NodePosition.Next ? 1 : 0), this);
        }

        internal void Attach(TreeNodesCollection coll)
        {
            if (coll == null && _selected) { _selected = false; Control?.SelectedNodes.List.Remove(this); }
            ParentNodesCollection = coll;
            SetTree(coll?.Tree);
        }

        internal void SetTree(UltraTree tree) { Nodes.Tree = tree; foreach (var n in Nodes.List) n.SetTree(tree); }

        internal static List<UltraTreeNode> Flatten(TreeNodesCollection nodes)
        {
            var all = new List<UltraTreeNode>();
            if (nodes != null) foreach (var n in nodes.List) { all.Add(n); all.AddRange(Flatten(n.Nodes)); }
            return all;
        }
    }
}
