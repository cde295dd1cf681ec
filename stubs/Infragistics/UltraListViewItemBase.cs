namespace Infragistics.Win.UltraWinListView
{
    /// <summary>Stand-in: what list view items share: key, value and the text shown (the value's text).</summary>
    public class UltraListViewItemBase
    {
        public string Key { get; set; }
        public object Value { get; set; }
        public string Text => Value?.ToString() ?? Key;
        public Appearance Appearance { get; set; } = new Appearance();
        public object Tag { get; set; }
    }
}
