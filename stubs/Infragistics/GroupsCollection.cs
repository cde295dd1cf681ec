using System.Collections.ObjectModel;

namespace Infragistics.Win.UltraWinListBar
{
    /// <summary>Stand-in: the groups of a list bar.</summary>
    public class GroupsCollection : Collection<Group>
    {
        private readonly UltraListBar _bar;
        internal GroupsCollection(UltraListBar bar) { _bar = bar; }
        protected override void InsertItem(int index, Group item) { item.Bar = _bar; base.InsertItem(index, item); _bar.Changed(); }
    }
}
