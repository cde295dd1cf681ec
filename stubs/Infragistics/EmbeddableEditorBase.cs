// Stand-in for Infragistics.Win.EmbeddableEditorBase (see README): the editor a cell is edited
// with: it holds the value being edited and, for text, the selection.
namespace Infragistics.Win
{
    public abstract class EmbeddableEditorBase
    {
        public object Value { get; set; }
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
