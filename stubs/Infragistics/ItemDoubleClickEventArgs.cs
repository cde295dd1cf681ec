// Stand-in for Infragistics.Win.UltraWinListView.ItemDoubleClickEventArgs and its handler (see README).
using System;

namespace Infragistics.Win.UltraWinListView
{
    public delegate void ItemDoubleClickEventHandler(object sender, ItemDoubleClickEventArgs e);

    public class ItemDoubleClickEventArgs : EventArgs
    {
        public ItemDoubleClickEventArgs(UltraListViewItem item) { Item = item; }
        public UltraListViewItem Item { get; }
    }
}
