// Stand-in for Infragistics.Win.UltraWinListView.UltraListViewStyle (see README).
namespace Infragistics.Win.UltraWinListView
{
    public enum UltraListViewStyle { Details = 0, List, Icons, Tiles, Thumbnails }
}
