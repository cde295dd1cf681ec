// Stand-in for Infragistics.Win.UltraWinTree.AllowCellEdit (see README).
namespace Infragistics.Win.UltraWinTree
{
    public enum AllowCellEdit { Default, UseColumnSettings, Full, ReadOnly, Disabled }
}
