namespace Infragistics.Win.UltraWinTree
{
    public enum ExpandAllType { OnlyNodesWithChildren, Always }
}
