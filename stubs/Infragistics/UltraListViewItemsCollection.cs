using System.Collections.ObjectModel;

namespace Infragistics.Win.UltraWinListView
{
    /// <summary>Stand-in: the items of an UltraListView; each change is shown by the list.</summary>
    public class UltraListViewItemsCollection : Collection<UltraListViewItem>
    {
        private readonly UltraListView _owner;
        internal UltraListViewItemsCollection(UltraListView owner) { _owner = owner; }
        public UltraListViewItem this[string key] { get { foreach (var i in this) if (i.Key == key) return i; return null; } }
        public void AddRange(UltraListViewItem[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, UltraListViewItem item) { item.Owner = _owner; base.InsertItem(index, item); _owner.Changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); _owner.Changed(); }
        protected override void ClearItems() { base.ClearItems(); _owner.Changed(); }
    }
}
