/*
 * Names a tree's display styles.
 */
namespace Infragistics.Win.UltraWinTree
{
    public enum UltraTreeDisplayStyle { Standard, WindowsVista }
}
