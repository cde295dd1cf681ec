namespace Infragistics.Win.UltraWinListBar
{
    /// <summary>Stand-in: an item of a list bar group.</summary>
    public class Item
    {
        internal Group Group;
        public string Text { get; set; } = string.Empty;
        public string Key { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public int Index => Group?.Items.IndexOf(this) ?? -1;
        public override string ToString() => Text;
    }
}
