// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeNode (see README): a node with a key, text,
// tag, child nodes and images, shown through a WinForms TreeNode.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public class UltraTreeNode : IDisposable
    {
        public UltraTreeNode(string key, string text)
        {
            TreeNode = new TreeNode(text) { Name = key, Tag = this };
            Nodes = new TreeNodesCollection(TreeNode.Nodes);
        }

        internal TreeNode TreeNode { get; }
        internal TreeNodesCollection Owner { get; set; }

        public string Key => TreeNode.Name;
        public string Text { get => TreeNode.Text; set => TreeNode.Text = value; }
        public object Tag { get; set; }
        public TreeNodesCollection Nodes { get; }
        public bool HasNodes => Nodes.Count > 0;
        public List<object> LeftImages { get; } = new List<object>();
        public List<object> RightImages { get; } = new List<object>();
        public UltraTree Control => TreeNode.TreeView as UltraTree;
        public int ItemHeightResolved => TreeNode.TreeView?.ItemHeight ?? Math.Max(System.Windows.Forms.Control.DefaultFont.Height + 3, 16);
        public bool IsInView => TreeNode.IsVisible;
        public void BringIntoView() => TreeNode.EnsureVisible();

        /// <summary>Setting it to True asks the tree (BeforeSelect may refuse).</summary>
        public bool Selected
        {
            get => Control != null && Control.SelectedNodes.Contains(this);
            set { if (Control != null) Control.Select(this, value); }
        }

        public void Dispose() { }
        public override string ToString() => Text;
    }
}
