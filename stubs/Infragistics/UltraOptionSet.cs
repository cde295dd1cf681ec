using System;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Stand-in: a panel of radio buttons, one per item; ValueChanged fires when another is checked.</summary>
    public class UltraOptionSet : FlowLayoutPanel, System.ComponentModel.ISupportInitialize
    {
        private int _updating, _checked = -1;
        public UltraOptionSet() { FlowDirection = FlowDirection.TopDown; Items.Changed += (s, e) => Rebuild(); }
        public event EventHandler ValueChanged;
        public ValueListItemsCollection Items { get; } = new ValueListItemsCollection();
        public ValueList ValueList => new ValueList(Items);
        /// <summary>
        /// ItemSpacingHorizontal is only stored; the flow panel lays the radio buttons out top to
        /// bottom with its own spacing.
        /// </summary>
        public int ItemSpacingHorizontal { get; set; }
        public int CheckedIndex
        {
            get => _checked;
            set { if (_checked == value) return; _checked = value; for (int i = 0; i < Controls.Count; i++) ((RadioButton)Controls[i]).Checked = i == value; ValueChanged?.Invoke(this, EventArgs.Empty); }
        }
        public ValueListItem CheckedItem => _checked >= 0 && _checked < Items.Count ? Items[_checked] : null;
        public object Value { get => CheckedItem?.DataValue; set => CheckedIndex = Items.IndexOf(value); }
        public bool IsUpdating => _updating > 0;
        public void BeginUpdate() => _updating++;
        public void EndUpdate() { if (_updating > 0) _updating--; }
        /// <summary>
        /// Appearance and BorderStyle are only stored; no border or colours are drawn.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        private void Rebuild()
        {
            Controls.Clear();
            foreach (var item in Items)
            {
                var rb = new RadioButton { Text = item.DisplayText, AutoSize = true, Checked = Controls.Count == _checked };
                rb.CheckedChanged += (s, e) => { if (((RadioButton)s).Checked) CheckedIndex = Controls.IndexOf((Control)s); };
                Controls.Add(rb);
            }
        }
    }
}
