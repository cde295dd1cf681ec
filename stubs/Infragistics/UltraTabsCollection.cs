using System.Collections.Generic;

namespace Infragistics.Win.UltraWinTabControl
{
    /// <summary>Stand-in: the tabs of an UltraTabControl, by index or key.</summary>
    public class UltraTabsCollection : System.Collections.IEnumerable
    {
        private readonly UltraTabControl _owner;
        private readonly List<UltraTab> _tabs = new List<UltraTab>();
        internal UltraTabsCollection(UltraTabControl owner) { _owner = owner; }
        public int Count => _tabs.Count;
        public UltraTab this[int index] => _tabs[index];
        public UltraTab this[string key] => _tabs.Find(t => t.Key == key);
        public int IndexOf(UltraTab tab) => _tabs.IndexOf(tab);
        public UltraTab Add(string key, string text)
        {
            var tab = new UltraTab(_owner, key, text);
            _tabs.Add(tab);
            _owner.AddPage(tab);
            return tab;
        }
        public TabEnumerator GetEnumerator() => new TabEnumerator(_tabs);
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => _tabs.GetEnumerator();

        public class TabEnumerator
        {
            private readonly List<UltraTab> _list; private int _i = -1;
            internal TabEnumerator(List<UltraTab> list) { _list = new List<UltraTab>(list); }
            public bool MoveNext() => ++_i < _list.Count;
            public UltraTab Current => _list[_i];
            public void Reset() => _i = -1;
        }
    }
}
