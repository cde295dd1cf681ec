namespace Infragistics.Win.UltraWinListView
{
    /// <summary>Stand-in: an item of an UltraListView.</summary>
    public class UltraListViewItem : UltraListViewItemBase
    {
        public UltraListViewItem() { }
        public UltraListViewItem(string key) { Key = key; }
        public UltraListViewItem(string key, object value) { Key = key; Value = value; }
    }
}
