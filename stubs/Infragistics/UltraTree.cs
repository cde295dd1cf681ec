// Stand-in for Infragistics.Win.UltraWinTree.UltraTree (see README): a WinForms TreeView of
// UltraTreeNodes. Selecting a node (by mouse or in code) raises BeforeSelect, which may refuse it;
// moving the mouse onto a node's text raises MouseEnterElement.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    public class UltraTree : TreeView, ISupportInitialize
    {
        private UltraTreeNode _hovered;
        private bool _selecting;

        public UltraTree()
        {
            Nodes = new TreeNodesCollection(base.Nodes);
            HideSelection = false;
            UIElement.LastElementEntered = new UIElement();
        }

        public new event BeforeSelectEventHandler BeforeSelect;
        public event UIElementEventHandler MouseEnterElement;

        public new TreeNodesCollection Nodes { get; }
        public SelectedNodesCollection SelectedNodes { get; } = new SelectedNodesCollection();
        public UIElement UIElement { get; } = new UIElement();
        public DefaultableBoolean AutoScrollHorizontal { get; set; }
        public Color ImageTransparentColor { get; set; }
        public Color NodeConnectorColor { get => LineColor; set => LineColor = value; }
        public Size LeftImagesSize { get; set; }
        public Size RightImagesSize { get; set; }

        public UltraTreeNode ActiveNode
        {
            get => SelectedNode?.Tag as UltraTreeNode;
            set { _selecting = true; SelectedNode = value?.TreeNode; _selecting = false; }
        }

        public UltraTreeNode GetNodeFromPoint(Point point) => GetNodeAt(point)?.Tag as UltraTreeNode;

        public UltraTreeNode GetNodeByKey(string key) => base.Nodes.Find(key, true).FirstOrDefault()?.Tag as UltraTreeNode;

        internal void Select(UltraTreeNode node, bool selected)
        {
            if (!selected) { SelectedNodes.Remove(node); return; }
            var args = new BeforeSelectEventArgs(new SelectedNodesCollection { node });
            BeforeSelect?.Invoke(this, args);
            if (args.Cancel) return;
            SelectedNodes.Clear();
            SelectedNodes.Add(node);
            _selecting = true;
            SelectedNode = node.TreeNode;
            _selecting = false;
        }

        protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
        {
            base.OnBeforeSelect(e);
            if (_selecting || !(e.Node?.Tag is UltraTreeNode node)) return;
            var args = new BeforeSelectEventArgs(new SelectedNodesCollection { node });
            BeforeSelect?.Invoke(this, args);
            e.Cancel = args.Cancel;
            if (args.Cancel) return;
            SelectedNodes.Clear();
            SelectedNodes.Add(node);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var treeNode = GetNodeAt(e.Location);
            var node = treeNode != null && treeNode.Bounds.Contains(e.Location) ? treeNode.Tag as UltraTreeNode : null;
            if (node == _hovered) return;
            _hovered = node;
            UIElement element = node == null ? new UIElement() : new NodeTextUIElement { Rect = treeNode.Bounds, SelectableItem = node };
            UIElement.LastElementEntered = element;
            MouseEnterElement?.Invoke(this, new UIElementEventArgs(element));
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
