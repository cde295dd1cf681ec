using System.Collections.ObjectModel;

namespace Infragistics.Win.UltraWinStatusBar
{
    /// <summary>Stand-in: the panels of a status bar, by index or key.</summary>
    public class StatusPanelsCollection : Collection<UltraStatusPanel>
    {
        private readonly UltraStatusBar _owner;
        internal StatusPanelsCollection(UltraStatusBar owner) { _owner = owner; }
        public UltraStatusPanel this[string key] { get { foreach (var p in this) if (p.Key == key) return p; return null; } }
        public void AddRange(UltraStatusPanel[] panels) { foreach (var p in panels) Add(p); }
        public UltraStatusPanel Add(string key) { var p = new UltraStatusPanel { Key = key }; Add(p); return p; }
        protected override void InsertItem(int index, UltraStatusPanel item) { item.Owner = _owner; base.InsertItem(index, item); _owner.Invalidate(); }
    }
}
