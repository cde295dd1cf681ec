// Stand-in for Infragistics.Win.UltraWinListBar.ItemsCollection (see README): the items of a group;
// adding one shows it in the list bar.
using System.Collections.ObjectModel;

namespace Infragistics.Win.UltraWinListBar
{
    public class ItemsCollection : Collection<Item>
    {
        private readonly Group _group;
        internal ItemsCollection(Group group) { _group = group; }

        protected override void InsertItem(int index, Item item)
        {
            item.Group = _group;
            base.InsertItem(index, item);
            _group.ListBar?.Rebuild();
        }

        protected override void ClearItems()
        {
            base.ClearItems();
            _group.ListBar?.Rebuild();
        }
    }
}
