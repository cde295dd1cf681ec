namespace Infragistics.Win.UltraWinListBar
{
    public class ItemEventArgs : System.EventArgs
    {
        public ItemEventArgs(Item item) { Item = item; }
        public Item Item { get; }
    }
}
