using System;

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Stand-in: a WinForms combo box over ValueListItems; ValueChanged fires on a new selection or text.</summary>
    public class UltraComboEditor : System.Windows.Forms.ComboBox, System.ComponentModel.ISupportInitialize
    {
        private int _updating;
        public UltraComboEditor() { Items = new ValueListItemsCollection(); Items.Changed += (s, e) => { base.Items.Clear(); foreach (var i in Items) base.Items.Add(i); }; }
        public event EventHandler ValueChanged;
        public event System.ComponentModel.CancelEventHandler BeforeDropDown;
        /// <summary>
        /// Cancel set by a handler is ignored and the list still drops down, unlike Infragistics,
        /// where cancelling BeforeDropDown stops it.
        /// </summary>
        protected override void OnDropDown(EventArgs e) { BeforeDropDown?.Invoke(this, new System.ComponentModel.CancelEventArgs()); base.OnDropDown(e); }
        public new ValueListItemsCollection Items { get; }
        public new ValueListItem SelectedItem { get => SelectedIndex >= 0 && SelectedIndex < Items.Count ? Items[SelectedIndex] : null; set => SelectedIndex = value == null ? -1 : Items.IndexOf(value); }
        public object Value { get => SelectedItem?.DataValue ?? Text; set { int i = Items.IndexOf(value); if (i >= 0) SelectedIndex = i; else Text = value?.ToString(); } }
        public new DropDownStyle DropDownStyle { get => base.DropDownStyle == System.Windows.Forms.ComboBoxStyle.DropDownList ? Win.DropDownStyle.DropDownList : Win.DropDownStyle.DropDown; set => base.DropDownStyle = value == Win.DropDownStyle.DropDownList ? System.Windows.Forms.ComboBoxStyle.DropDownList : System.Windows.Forms.ComboBoxStyle.DropDown; }
        public bool IsUpdating => _updating > 0;
        public new void BeginUpdate() { _updating++; base.BeginUpdate(); }
        public new void EndUpdate() { if (_updating > 0) _updating--; base.EndUpdate(); }
        public void Clear() { Items.Clear(); Text = ""; }
        public void BeginInit() { }
        public void EndInit() { }
        /// <summary>
        /// Only stored here and never used to draw the combo box, unlike Infragistics, which paints
        /// with it.
        /// </summary>
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; }
        public bool LimitToList { get => base.DropDownStyle == System.Windows.Forms.ComboBoxStyle.DropDownList; set => base.DropDownStyle = value ? System.Windows.Forms.ComboBoxStyle.DropDownList : System.Windows.Forms.ComboBoxStyle.DropDown; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public UIElementButtonStyle ButtonStyle { get; set; }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); ValueChanged?.Invoke(this, e); }
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); ValueChanged?.Invoke(this, e); }
    }
}
