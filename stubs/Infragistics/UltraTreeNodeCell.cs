// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeNodeCell (see README): a node's value in one
// column; a new value raises the tree's CellValueChanged, leaving edit mode AfterCellExitEditMode.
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
            set { if (Equals(_value, value)) return; _value = value; Node.Control?.OnCellValueChanged(this); }
        }

        /// <summary>The column's editor, or a text editor of its own.</summary>
        public EmbeddableEditorBase EditorResolved => Column.Editor ?? (_editor ??= new EmbeddableTextEditor());

        public bool BeginEdit()
        {
            if (Column.AllowCellEdit == AllowCellEdit.Disabled || Column.AllowCellEdit == AllowCellEdit.ReadOnly) return false;
            IsInEditMode = true;
            EditorResolved.Value = Value;
            return true;
        }

        public void EndEdit()
        {
            if (!IsInEditMode) return;
            IsInEditMode = false;
            Value = EditorResolved.Value;
            Node.Control?.OnAfterCellExitEditMode(this);
        }
    }

    public class CellUIElement
    {
        public bool Enabled { get; set; } = true;
    }
}
