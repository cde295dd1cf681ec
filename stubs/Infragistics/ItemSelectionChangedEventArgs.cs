namespace Infragistics.Win.UltraWinListView
{
    public class ItemSelectionChangedEventArgs : System.EventArgs
    {
        public ItemSelectionChangedEventArgs(UltraListViewSelectedItemsCollection selectedItems) { SelectedItems = selectedItems; }
        public UltraListViewSelectedItemsCollection SelectedItems { get; }
    }
}
