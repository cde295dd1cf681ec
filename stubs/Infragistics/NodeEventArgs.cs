namespace Infragistics.Win.UltraWinTree
{
    public class NodeEventArgs : System.EventArgs
    {
        public NodeEventArgs(UltraTreeNode node) { TreeNode = node; }
        public UltraTreeNode TreeNode { get; }
    }
}
