// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeNodeCell (see README): a node's value in one
// column. While it is edited, each new value of its editor raises the tree's CellValueChanged;
// leaving edit mode takes the editor's value and raises AfterCellExitEditMode.
using System.Windows.Forms;
using Infragistics.Win.UltraWinEditors;

namespace Infragistics.Win.UltraWinTree
{
    public class UltraTreeNodeCell
    {
        private object _value;
        private EmbeddableEditorBase _editor;

        internal UltraTreeNodeCell(UltraTreeNode node, UltraTreeNodeColumn column) { Node = node; Column = column; }

        public UltraTreeNode Node { get; }
        public UltraTreeNodeColumn Column { get; }
        public object EditorComponent { get; set; }
        public CellUIElement UIElement { get; } = new CellUIElement();
        public bool IsInEditMode { get; private set; }

        public object Value
        {
            get => _value;
            set { _value = value; Node.Control?.Changed(); }
        }

        /// <summary>The column's editor, or a text editor of its own.</summary>
        public EmbeddableEditorBase EditorResolved => Column.Editor ?? (_editor ??= new EmbeddableTextEditor());

        public bool BeginEdit()
        {
            if (IsInEditMode) return true;
            if (Column.AllowCellEdit == AllowCellEdit.Disabled || Column.AllowCellEdit == AllowCellEdit.ReadOnly) return false;
            IsInEditMode = true;
            EditorResolved.Value = Value;
            EditorResolved.ValueChanged = () => Node.Control?.OnCellValueChanged(this);
            if (!(EditorComponent is UltraOptionSet)) Node.Control?.ShowEditor(this);
            return true;
        }

        public void EndEdit()
        {
            if (!IsInEditMode) return;
            IsInEditMode = false;
            EditorResolved.ValueChanged = null;
            Value = EditorResolved.Value;
            Node.Control?.OnAfterCellExitEditMode(this);
        }

        /// <summary>What the cell shows: an option's mark and text, RTF as its plain text, else the value.</summary>
        internal string DisplayText
        {
            get
            {
                if (EditorComponent is UltraOptionSet options) return (Value != null ? "(•) " : "( ) ") + options.Items[0].DisplayText;
                if (!(Value is string text) || !text.StartsWith("{\\rtf")) return Value?.ToString();
                using (var box = new RichTextBox { Rtf = text }) return box.Text.Trim();
            }
        }
    }

    public class CellUIElement
    {
        public bool Enabled { get; set; } = true;
    }
}
