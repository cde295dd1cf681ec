namespace Infragistics.Win.UltraWinListView
{
    /// <summary>Stand-in: an item of an UltraListView.</summary>
    public class UltraListViewItem : UltraListViewItemBase
    {
        internal UltraListView Owner;
        public UltraListViewItem() { }
        public UltraListViewItem(string key) { Key = key; }
        public UltraListViewItem(string key, object value) { Key = key; Value = value; }
        /// <summary>The item's position in its list view.</summary>
        public int Index => Owner?.Items.IndexOf(this) ?? -1;
    }
}
