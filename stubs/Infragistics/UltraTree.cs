using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTree
{
    /// <summary>Stand-in: a WinForms TreeView showing a model of UltraTreeNodes. Hidden nodes are left out, check
    /// boxes show where the node style asks for them, several nodes may be selected (Ctrl+click), a user's check or
    /// selection (on the press of the mouse) goes to the model and raises this tree's events (BeforeSelect, which may
    /// refuse, also for a selection in code; MouseEnterElement when the mouse moves onto another node), a node's left
    /// images stand before its text, and the DrawFilter draws over each node.
    /// A node of a column set without label shows its cells; a click (or F2, Space) on a node whose cells are edited on
    /// click chooses its option, or edits its first cell in a text box (Enter or leaving it ends the edit).</summary>
    public class UltraTree : TreeView, System.ComponentModel.ISupportInitialize
    {
        private int _updating;
        private bool _syncing;
        private UltraTreeNode _top, _hovered, _pressed;
        private readonly ControlUIElement _element;

        public UltraTree()
        {
            Nodes = new TreeNodesCollection(this, null);
            _element = new ControlUIElement(this);
            DrawMode = TreeViewDrawMode.OwnerDrawText;
        }

        public new event EventHandler<BeforeCheckEventArgs> BeforeCheck;
        public new event EventHandler<NodeEventArgs> AfterCheck;
        public new event BeforeSelectEventHandler BeforeSelect;
        public new event EventHandler<SelectEventArgs> AfterSelect;
        public event UIElementEventHandler MouseEnterElement;
        public event EventHandler<AfterCellExitEditModeEventArgs> AfterCellExitEditMode;
        public event EventHandler<CellValueChangedEventArgs> CellValueChanged;
        internal void OnCellValueChanged(UltraTreeNodeCell cell) => CellValueChanged?.Invoke(this, new CellValueChangedEventArgs(cell));
        internal void OnAfterCellExitEditMode(UltraTreeNodeCell cell) => AfterCellExitEditMode?.Invoke(this, new AfterCellExitEditModeEventArgs(cell));

        public new TreeNodesCollection Nodes { get; }
        public UltraTreeColumnSettings ColumnSettings { get; } = new UltraTreeColumnSettings();
        public bool AllowAutoDragScrolling { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public SelectedNodesCollection SelectedNodes { get; } = new SelectedNodesCollection();
        public Override Override { get; set; } = new Override();
        public UltraTreeNode ActiveNode { get; set; }
        public new UltraTreeNode TopNode { get => (base.TopNode?.Tag as UltraTreeNode) ?? _top; set { _top = value; if (value?.View != null) base.TopNode = value.View; } }
        public SelectionBehavior SelectionBehavior { get; set; }
        public NodeConnectorStyle NodeConnectorStyle { get; set; }
        public UltraTreeDisplayStyle DisplayStyle { get; set; }
        public IUIElementDrawFilter DrawFilter { get; set; }
        public ControlUIElement UIElement => _element;
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean AutoScrollHorizontal { get; set; }
        public Color ImageTransparentColor { get; set; }
        public Color NodeConnectorColor { get => LineColor; set => LineColor = value; }
        public Size LeftImagesSize { get; set; }
        public Size RightImagesSize { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public bool IsUpdating => _updating > 0;
        public new void BeginUpdate() => _updating++;
        public new void EndUpdate() { if (_updating > 0 && --_updating == 0) Changed(); }
        public void BeginInit() { }
        public void EndInit() { }
        public new void ExpandAll() => ExpandAll(ExpandAllType.Always);
        public void ExpandAll(ExpandAllType type) { foreach (var n in UltraTreeNode.Flatten(Nodes)) if (type == ExpandAllType.Always || n.HasNodes) n.Expanded = true; }
        public UltraTreeNode GetNodeByKey(string key) => UltraTreeNode.Flatten(Nodes).Find(n => n.Key == key);
        public UltraTreeNode GetNodeFromPoint(Point point) => GetNodeAt(point)?.Tag as UltraTreeNode;
        public UltraTreeNode GetNodeFromPoint(int x, int y) => GetNodeFromPoint(new Point(x, y));

        private bool MultiSelect => SelectionBehavior == SelectionBehavior.MultiSelect || SelectionBehavior == SelectionBehavior.SelectNodeOnly || Override.SelectionType == SelectType.Extended || Override.SelectionType == SelectType.ExtendedAutoDrag;

        internal void RaiseBeforeCheck(BeforeCheckEventArgs e) => BeforeCheck?.Invoke(this, e);
        internal void RaiseAfterCheck(UltraTreeNode node) => AfterCheck?.Invoke(this, new NodeEventArgs(node));
        /// <summary>Asks BeforeSelect whether the node may be selected; a single-selection tree then drops the others
        /// (AfterSelect comes once, for the new selection).</summary>
        internal bool MaySelect(UltraTreeNode n)
        {
            var next = new SelectedNodesCollection();
            next.List.Add(n);
            var args = new BeforeSelectEventArgs(next);
            BeforeSelect?.Invoke(this, args);
            if (args.Cancel) return false;
            if (!MultiSelect) foreach (var s in SelectedNodes.List.ToArray()) if (s != n) s.Drop();
            return true;
        }
        internal void RaiseAfterSelect() { if (!_syncing) AfterSelect?.Invoke(this, new SelectEventArgs(SelectedNodes)); }

        /// <summary>Shows the model again (after each change outside BeginUpdate/EndUpdate).</summary>
        internal void Changed()
        {
            if (_updating > 0 || _syncing) return;
            _syncing = true;
            base.BeginUpdate();
            base.Nodes.Clear();
            var all = UltraTreeNode.Flatten(Nodes);
            CheckBoxes = Override.NodeStyle == NodeStyle.CheckBox || Override.NodeStyle == NodeStyle.CheckBoxTriState || all.Exists(n => n.NodeStyleResolved == NodeStyle.CheckBox || n.NodeStyleResolved == NodeStyle.CheckBoxTriState);
            Show(base.Nodes, Nodes);
            var images = ImageList;
            ImageList = LeftImageList(all);
            images?.Dispose();
            foreach (var n in all) if (n.View != null && n.Expanded) n.View.Expand();
            if (_top?.View != null) base.TopNode = _top.View;
            base.EndUpdate();
            _syncing = false;
        }

        /// <summary>The shown nodes' left images side by side, a picture a node that the TreeView draws before its text, each
        /// image in a slot of LeftImagesSize (else of the largest image); a blank picture for the others, none without left images.</summary>
        private ImageList LeftImageList(System.Collections.Generic.List<UltraTreeNode> all)
        {
            var images = all.SelectMany(n => n.LeftImages.OfType<Image>()).ToList();
            if (images.Count == 0) return null;
            var slot = LeftImagesSize.IsEmpty ? new Size(images.Max(i => i.Width), images.Max(i => i.Height)) : LeftImagesSize;
            var list = new ImageList { ColorDepth = ColorDepth.Depth32Bit, ImageSize = new Size(slot.Width * all.Max(n => n.LeftImages.OfType<Image>().Count()), slot.Height) };
            list.Images.Add(new Bitmap(list.ImageSize.Width, list.ImageSize.Height));
            foreach (var n in all.Where(n => n.View != null))
            {
                var own = n.LeftImages.OfType<Image>().ToList();
                n.View.ImageIndex = n.View.SelectedImageIndex = own.Count == 0 ? 0 : list.Images.Count;
                if (own.Count == 0) continue;
                var picture = new Bitmap(list.ImageSize.Width, list.ImageSize.Height);
                using (var g = Graphics.FromImage(picture)) for (int i = 0; i < own.Count; i++) g.DrawImage(own[i], i * slot.Width, 0, slot.Width, slot.Height);
                list.Images.Add(picture);
            }
            return list;
        }

        private static void Show(TreeNodeCollection views, TreeNodesCollection nodes)
        {
            foreach (var n in nodes.List)
            {
                n.View = null;
                if (!n.Visible) continue;
                var color = n.Override.NodeAppearance.ForeColor;
                var label = n.Override.ColumnSet?.LabelPosition == NodeLayoutLabelPosition.None && n.Cells.Count > 0 ? string.Join("  ", Enumerable.Range(0, n.Cells.Count).Select(i => n.Cells[i].DisplayText)) : n.Text;
                n.View = new TreeNode(label) { Tag = n, Checked = n.CheckedState == CheckState.Checked, ForeColor = !n.Enabled ? SystemColors.GrayText : color.IsEmpty ? SystemColors.WindowText : color };
                views.Add(n.View);
                Show(n.View.Nodes, n.Nodes);
            }
        }

        protected override void OnBeforeCheck(TreeViewCancelEventArgs e)
        {
            base.OnBeforeCheck(e);
            if (!_syncing && e.Node.Tag is UltraTreeNode n && (!n.Enabled || (n.NodeStyleResolved != NodeStyle.CheckBox && n.NodeStyleResolved != NodeStyle.CheckBoxTriState))) e.Cancel = true; // a node without check box (the TreeView shows one on every node) can't be checked
        }

        protected override void OnAfterCheck(TreeViewEventArgs e)
        {
            base.OnAfterCheck(e);
            if (_syncing || !(e.Node.Tag is UltraTreeNode n)) return;
            var state = e.Node.Checked ? CheckState.Checked : CheckState.Unchecked;
            if (IsHandleCreated) BeginInvoke((Action)(() => n.CheckedState = state)); else n.CheckedState = state;
        }

        protected override void OnBeforeSelect(TreeViewCancelEventArgs e)
        {
            base.OnBeforeSelect(e);
            if (_syncing || !(e.Node?.Tag is UltraTreeNode n)) return;
            e.Cancel = true;
            if (e.Action == TreeViewAction.Unknown || n == _pressed) return; // the TreeView's own choice (on focus), or chosen on the press
            Choose(n);
        }

        /// <summary>Selects the node as the user's click does: alone, or Ctrl toggles it in a multi-selection tree.</summary>
        private void Choose(UltraTreeNode n)
        {
            bool toggle = MultiSelect && (ModifierKeys & Keys.Control) != 0;
            if (!MaySelect(n)) return;
            if (toggle) n.SetSelected(!n.Selected, false);
            else if (SelectedNodes.Count != 1 || !n.Selected) { foreach (var s in SelectedNodes.List.ToArray()) s.Drop(); n.SetSelected(true, false); }
            ActiveNode = n;
        }

        protected override void OnNodeMouseClick(TreeNodeMouseClickEventArgs e)
        {
            base.OnNodeMouseClick(e);
            if (e.Button == MouseButtons.Left && e.Node.Tag is UltraTreeNode n) Edit(n);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if ((e.KeyCode == Keys.F2 || e.KeyCode == Keys.Space) && SelectedNodes.Count == 1) Edit(SelectedNodes[0]);
        }

        /// <summary>The shortcut of an enabled item of the tree's context menu clicks it, as WinForms does on Windows (Mono leaves it out).</summary>
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData)
        {
            var item = ContextMenuStrip?.Items.OfType<ToolStripMenuItem>().FirstOrDefault(i => i.Enabled && i.ShortcutKeys == keyData);
            if (item == null) return base.ProcessCmdKey(ref msg, keyData);
            item.PerformClick();
            return true;
        }

        private void Edit(UltraTreeNode n)
        {
            var action = n.Override.CellClickAction != CellClickAction.Default ? n.Override.CellClickAction : Override.CellClickAction;
            if (action != CellClickAction.EditCell || !n.Enabled || n.Cells.Count == 0 || !n.Cells[0].BeginEdit()) return;
            if (!(n.Cells[0].EditorComponent is UltraWinEditors.UltraOptionSet options)) return;
            n.Cells[0].EditorResolved.Value = options.Items[0].DataValue;
            n.Cells[0].EndEdit();
        }

        internal void ShowEditor(UltraTreeNodeCell cell)
        {
            if (!IsHandleCreated || cell.Node.View == null) return;
            var bounds = cell.Node.Bounds;
            var box = new TextBox { Text = cell.Value?.ToString(), Bounds = new Rectangle(bounds.X, bounds.Y, ClientSize.Width - bounds.X, bounds.Height) };
            box.TextChanged += (s, e) => cell.EditorResolved.Value = box.Text;
            void End() { if (box.Parent == null) return; Controls.Remove(box); cell.EndEdit(); }
            box.KeyDown += (s, e) => { if (e.KeyCode == Keys.Enter) End(); };
            box.Leave += (s, e) => End();
            Controls.Add(box);
            box.Focus();
            box.SelectAll();
        }

        protected override void OnMouseMove(MouseEventArgs e) { Track(e.Location); base.OnMouseMove(e); }

        /// <summary>A left press on a node's text that is not selected selects it before the page's MouseDown sees it, so a drag
        /// carries the pressed node (the TreeView selects only when the button is released).</summary>
        protected override void OnMouseDown(MouseEventArgs e)
        {
            Track(e.Location);
            var hit = HitTest(e.Location);
            _pressed = e.Button == MouseButtons.Left && (hit.Location == TreeViewHitTestLocations.Label || hit.Location == TreeViewHitTestLocations.Image) && hit.Node.Tag is UltraTreeNode n && !n.Selected ? n : null;
            if (_pressed != null) Choose(_pressed);
            base.OnMouseDown(e);
        }

        protected override void OnMouseUp(MouseEventArgs e) { base.OnMouseUp(e); _pressed = null; }

        private void Track(Point p)
        {
            var hit = HitTest(p);
            var node = hit.Node?.Tag as UltraTreeNode;
            var rect = hit.Node?.Bounds ?? Rectangle.Empty;
            _element.LastElementEntered = node == null ? new UIElement(this, null, Rectangle.Empty) { Parent = _element }
                : hit.Location == TreeViewHitTestLocations.StateImage ? new CheckIndicatorUIElement(this, node, rect)
                : hit.Location == TreeViewHitTestLocations.PlusMinus ? new ExpansionIndicatorUIElement(this, node, rect)
                : new NodeTextUIElement(this, node, rect) { Parent = _element };
            if (node == _hovered) return;
            _hovered = node;
            MouseEnterElement?.Invoke(this, new UIElementEventArgs(_element.LastElementEntered));
        }

        protected override void OnDrawNode(DrawTreeNodeEventArgs e)
        {
            var n = e.Node.Tag as UltraTreeNode;
            bool sel = n != null && n.Selected;
            using (var back = new SolidBrush(sel ? SystemColors.Highlight : BackColor)) e.Graphics.FillRectangle(back, e.Bounds);
            TextRenderer.DrawText(e.Graphics, e.Node.Text, Font, e.Bounds, sel ? SystemColors.HighlightText : e.Node.ForeColor, TextFormatFlags.VerticalCenter);
            if (DrawFilter != null && n != null)
            {
                var p = new UIElementDrawParams(e.Graphics, new UIElement(this, n, new Rectangle(e.Bounds.X, e.Bounds.Y, ClientSize.Width - e.Bounds.X, e.Bounds.Height)));
                if ((DrawFilter.GetPhasesToFilter(ref p) & DrawPhase.AfterDrawElement) != 0) DrawFilter.DrawElement(DrawPhase.AfterDrawElement, ref p);
            }
            base.OnDrawNode(e);
        }
    }
}
