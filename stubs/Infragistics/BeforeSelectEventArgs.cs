// Stand-in for Infragistics.Win.UltraWinTree.BeforeSelectEventArgs and its handler (see README).
using System.ComponentModel;

namespace Infragistics.Win.UltraWinTree
{
    public delegate void BeforeSelectEventHandler(object sender, BeforeSelectEventArgs e);

    public class BeforeSelectEventArgs : CancelEventArgs
    {
        public BeforeSelectEventArgs(SelectedNodesCollection newSelections) { NewSelections = newSelections; }
        public SelectedNodesCollection NewSelections { get; }
    }
}
