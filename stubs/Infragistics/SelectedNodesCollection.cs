// Stand-in for Infragistics.Win.UltraWinTree.SelectedNodesCollection (see README).
using System.Collections.ObjectModel;

namespace Infragistics.Win.UltraWinTree
{
    public class SelectedNodesCollection : Collection<UltraTreeNode>
    {
    }
}
