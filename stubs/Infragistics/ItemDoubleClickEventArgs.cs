namespace Infragistics.Win.UltraWinListView
{
    public class ItemDoubleClickEventArgs : System.EventArgs
    {
        public ItemDoubleClickEventArgs(UltraListViewItem item) { Item = item; }
        public UltraListViewItem Item { get; }
    }
}
