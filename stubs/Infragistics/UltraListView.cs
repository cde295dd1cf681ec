using System;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListView
{
    /// <summary>Stand-in: a WinForms list view showing UltraListViewItems by their text (one selected at a time);
    /// a new selection raises ItemSelectionChanged and ItemActivated, a double click ItemDoubleClick.</summary>
    public class UltraListView : ListView, System.ComponentModel.ISupportInitialize
    {
        private int _updating;
        public UltraListView()
        {
            Items = new UltraListViewItemsCollection(this);
            SelectedItems = new UltraListViewSelectedItemsCollection(this);
            base.View = System.Windows.Forms.View.List;
            Columns.Add("Name", 300);
            MultiSelect = false; HideSelection = false; FullRowSelect = true;
        }
        public event ItemDoubleClickEventHandler ItemDoubleClick;
        public event ItemActivatedEventHandler ItemActivated;
        public event EventHandler<ItemSelectionChangedEventArgs> ItemSelectionChanged;
        public new UltraListViewItemsCollection Items { get; }
        public new UltraListViewSelectedItemsCollection SelectedItems { get; }
        internal SelectedIndexCollection BaseSelection => SelectedIndices;
        /// <summary>Details shows the items in one column; every other style as a list.</summary>
        public new UltraListViewStyle View
        {
            // Icons, Thumbnails and Tiles show as a plain list here, unlike Infragistics, which
            // draws each of those views.
            get => base.View == System.Windows.Forms.View.Details ? UltraListViewStyle.Details : UltraListViewStyle.List;
            set => base.View = value == UltraListViewStyle.Details ? System.Windows.Forms.View.Details : System.Windows.Forms.View.List;
        }
        public bool IsUpdating => _updating > 0;
        public new void BeginUpdate() { _updating++; base.BeginUpdate(); }
        public new void EndUpdate() { if (_updating > 0) _updating--; base.EndUpdate(); }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        /// <summary>
        /// Only each item's text is listed; its Appearance, such as an image, is not drawn here,
        /// unlike Infragistics.
        /// </summary>
        internal void Changed() { base.Items.Clear(); foreach (var i in Items) base.Items.Add(i.Text); }
        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            ItemSelectionChanged?.Invoke(this, new ItemSelectionChangedEventArgs(SelectedItems));
            if (SelectedItems.Count > 0) ItemActivated?.Invoke(this, new ItemActivatedEventArgs(SelectedItems[0]));
        }
        protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); if (SelectedItems.Count > 0) ItemDoubleClick?.Invoke(this, new ItemDoubleClickEventArgs(SelectedItems[0])); }
    }
}
