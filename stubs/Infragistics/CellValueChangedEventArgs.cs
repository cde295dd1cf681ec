// Stand-in for Infragistics.Win.UltraWinTree.CellValueChangedEventArgs (see README).
using System;

namespace Infragistics.Win.UltraWinTree
{
    public class CellValueChangedEventArgs : EventArgs
    {
        public CellValueChangedEventArgs(UltraTreeNodeCell cell) { Cell = cell; }
        public UltraTreeNodeCell Cell { get; }
        public UltraTreeNodeColumn Column => Cell.Column;
        public UltraTreeNode Node => Cell.Node;
    }
}
