using System.Collections.ObjectModel;

namespace Infragistics.Win.UltraWinListBar
{
    /// <summary>Stand-in: the items of a list bar group; each change is shown by the list bar.</summary>
    public class ItemsCollection : Collection<Item>
    {
        private readonly Group _group;
        internal ItemsCollection(Group group) { _group = group; }
        protected override void InsertItem(int index, Item item) { item.Group = _group; base.InsertItem(index, item); _group.Bar?.Changed(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); _group.Bar?.Changed(); }
        protected override void ClearItems() { base.ClearItems(); _group.Bar?.Changed(); }
    }
}
