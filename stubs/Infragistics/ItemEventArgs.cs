// Stand-in for Infragistics.Win.UltraWinListBar.ItemEventArgs and its handler (see README).
using System;

namespace Infragistics.Win.UltraWinListBar
{
    public delegate void ItemEventHandler(object sender, ItemEventArgs e);

    public class ItemEventArgs : EventArgs
    {
        public ItemEventArgs(Item item) { Item = item; }
        public Item Item { get; }
    }
}
