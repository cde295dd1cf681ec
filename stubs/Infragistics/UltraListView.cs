// Stand-in for Infragistics.Win.UltraWinListView.UltraListView (see README): a WinForms list view
// in details view with one column; selecting an item raises ItemActivated, a double click on an
// item ItemDoubleClick.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListView
{
    public class UltraListView : ListView, ISupportInitialize
    {
        public event ItemActivatedEventHandler ItemActivated;
        public event ItemDoubleClickEventHandler ItemDoubleClick;

        public UltraListView()
        {
            base.View = System.Windows.Forms.View.Details;
            FullRowSelect = true;
            MultiSelect = false;
            Columns.Add("Name", 300);
        }

        public new UltraListViewStyle View
        {
            get => base.View == System.Windows.Forms.View.Details ? UltraListViewStyle.Details : UltraListViewStyle.List;
            set => base.View = value == UltraListViewStyle.Details ? System.Windows.Forms.View.Details : System.Windows.Forms.View.List;
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (SelectedItems.Count > 0) ItemActivated?.Invoke(this, new ItemActivatedEventArgs(SelectedItems[0] as UltraListViewItem));
        }

        protected override void OnMouseDoubleClick(MouseEventArgs e)
        {
            base.OnMouseDoubleClick(e);
            if (GetItemAt(e.X, e.Y) is UltraListViewItem item) ItemDoubleClick?.Invoke(this, new ItemDoubleClickEventArgs(item));
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
