// Stand-in for Infragistics.Win.UltraWinListBar.GroupsCollection (see README): the groups of a list bar.
using System.Collections.ObjectModel;

namespace Infragistics.Win.UltraWinListBar
{
    public class GroupsCollection : Collection<Group>
    {
        private readonly UltraListBar _bar;
        internal GroupsCollection(UltraListBar bar) { _bar = bar; }

        protected override void InsertItem(int index, Group group)
        {
            group.ListBar = _bar;
            base.InsertItem(index, group);
            _bar.Rebuild();
        }
    }
}
