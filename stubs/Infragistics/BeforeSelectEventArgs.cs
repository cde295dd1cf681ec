namespace Infragistics.Win.UltraWinTree
{
    public class BeforeSelectEventArgs : System.ComponentModel.CancelEventArgs
    {
        public BeforeSelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        public SelectedNodesCollection NewSelections { get; }
    }
}
