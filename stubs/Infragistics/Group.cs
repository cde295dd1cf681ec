// Stand-in for Infragistics.Win.UltraWinListBar.Group (see README): a group of list bar items.
namespace Infragistics.Win.UltraWinListBar
{
    public class Group
    {
        public Group() { Items = new ItemsCollection(this); }
        public Group(bool createDefaultItems) : this() { }
        public Appearance Appearance { get; set; } = new Appearance();
        public ItemsCollection Items { get; }
        public string Key { get; set; }
        public string Text { get; set; }
        internal UltraListBar ListBar { get; set; }
    }
}
