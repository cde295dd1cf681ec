// Stand-in for Infragistics.Win.EmbeddableEditorBase (see README): the editor a cell is edited
// with: it holds the value being edited and, for text, the selection; each new value is told to
// the cell being edited.
namespace Infragistics.Win
{
    public abstract class EmbeddableEditorBase
    {
        private object _value;
        internal System.Action ValueChanged;
        public object Value { get => _value; set { if (Equals(_value, value)) return; _value = value; ValueChanged?.Invoke(); } }
        public virtual bool SupportsSelectableText => true;
        public int SelectionStart { get; set; }
        public int SelectionLength { get; set; }

        public void SelectAll()
        {
            SelectionStart = 0;
            SelectionLength = Value?.ToString().Length ?? 0;
        }
    }

    /// <summary>The plain text editor of a cell whose column names none.</summary>
    public class EmbeddableTextEditor : EmbeddableEditorBase { }
}
