// Stand-in for Infragistics.Win.UltraWinTree.AfterCellExitEditModeEventArgs (see README).
using System;

namespace Infragistics.Win.UltraWinTree
{
    public class AfterCellExitEditModeEventArgs : EventArgs
    {
        public AfterCellExitEditModeEventArgs(UltraTreeNodeCell cell) { Cell = cell; }
        public UltraTreeNodeCell Cell { get; }
        public UltraTreeNodeColumn Column => Cell.Column;
    }
}
