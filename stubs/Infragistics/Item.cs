// Stand-in for Infragistics.Win.UltraWinListBar.Item (see README): an entry of a list bar group.
namespace Infragistics.Win.UltraWinListBar
{
    public class Item
    {
        public Appearance Appearance { get; set; } = new Appearance();
        public string Text { get; set; } = string.Empty;
        public string Key { get; set; }
        internal Group Group { get; set; }
        /// <summary>The item's position in its group.</summary>
        public int Index => Group?.Items.IndexOf(this) ?? -1;
        public override string ToString() => Text;
    }
}
