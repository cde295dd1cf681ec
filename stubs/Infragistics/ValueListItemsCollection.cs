using System;
using System.Collections.ObjectModel;

namespace Infragistics.Win
{
    /// <summary>Stand-in: the items of a combo editor or option set; Changed tells the owner.</summary>
    public class ValueListItemsCollection : Collection<ValueListItem>
    {
        public event EventHandler Changed;
        public ValueListItem Add(object dataValue, string displayText) { var i = new ValueListItem(dataValue, displayText); base.Add(i); return i; }
        public ValueListItem Add(object dataValue) { var i = dataValue as ValueListItem ?? new ValueListItem(dataValue); base.Add(i); return i; }
        public void AddRange(ValueListItem[] items) { foreach (var i in items) base.Add(i); }
        public int IndexOf(object dataValue) { for (int i = 0; i < Count; i++) if (Equals(this[i].DataValue, dataValue)) return i; return -1; }
        protected override void InsertItem(int index, ValueListItem item) { base.InsertItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(this, EventArgs.Empty); }
        protected override void SetItem(int index, ValueListItem item) { base.SetItem(index, item); Changed?.Invoke(this, EventArgs.Empty); }
    }
}
