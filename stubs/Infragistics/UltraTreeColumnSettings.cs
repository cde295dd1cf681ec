// Stand-in for Infragistics.Win.UltraWinTree.UltraTreeColumnSettings (see README): the column sets
// a tree's nodes may lay their cells out by.
namespace Infragistics.Win.UltraWinTree
{
    public class UltraTreeColumnSettings
    {
        public UltraTreeColumnSetsCollection ColumnSets { get; } = new UltraTreeColumnSetsCollection();
    }
}
