namespace Infragistics.Win.UltraWinListBar
{
    /// <summary>Stand-in: a group of list bar items.</summary>
    public class Group
    {
        internal UltraListBar Bar;
        public Group() { Items = new ItemsCollection(this); }
        public Group(bool createDefaults) : this() { }
        public Appearance Appearance { get; set; } = new Appearance();
        public ItemsCollection Items { get; }
        public string Key { get; set; }
        public string Text { get; set; }
    }
}
