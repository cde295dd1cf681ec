// Stand-in for Infragistics.Win.UltraWinToolbars.DockedPosition (see README).
namespace Infragistics.Win.UltraWinToolbars
{
    public enum DockedPosition { Top = 0, Bottom, Left, Right, Floating }
}
