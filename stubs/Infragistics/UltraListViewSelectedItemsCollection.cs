using System.Collections.Generic;

namespace Infragistics.Win.UltraWinListView
{
    /// <summary>Stand-in: the selected items of an UltraListView (its WinForms list's selection).</summary>
    public class UltraListViewSelectedItemsCollection : System.Collections.IEnumerable
    {
        private readonly UltraListView _owner;
        internal UltraListViewSelectedItemsCollection(UltraListView owner) { _owner = owner; }
        private List<UltraListViewItem> Items { get { var l = new List<UltraListViewItem>(); foreach (int i in _owner.BaseSelection) l.Add(_owner.Items[i]); return l; } }
        public int Count => _owner.BaseSelection.Count;
        public UltraListViewItem this[int index] => Items[index];
        public void Clear() => _owner.BaseSelection.Clear();
        public void Add(UltraListViewItem item) { int i = _owner.Items.IndexOf(item); if (i >= 0) _owner.BaseSelection.Add(i); }
        public System.Collections.IEnumerator GetEnumerator() => Items.GetEnumerator();
    }
}
