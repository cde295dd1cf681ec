namespace Infragistics.Win.UltraWinTree
{
    public enum NodePosition { First, Last, Previous, Next }
}
