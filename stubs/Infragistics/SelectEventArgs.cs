namespace Infragistics.Win.UltraWinTree
{
    public class SelectEventArgs : System.EventArgs
    {
        public SelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        public SelectedNodesCollection NewSelections { get; }
    }
}
