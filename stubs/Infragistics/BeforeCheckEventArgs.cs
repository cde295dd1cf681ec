namespace Infragistics.Win.UltraWinTree
{
    public class BeforeCheckEventArgs : System.ComponentModel.CancelEventArgs
    {
        public BeforeCheckEventArgs(UltraTreeNode node, System.Windows.Forms.CheckState newValue) { TreeNode = node; NewValue = newValue; }
        public UltraTreeNode TreeNode { get; }
        public System.Windows.Forms.CheckState NewValue { get; }
    }
}
