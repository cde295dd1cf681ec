namespace Infragistics.Win.Misc
{
    /// <summary>Stand-in: the space between a group box's border and its content, applied as its Padding.</summary>
    public class GroupBoxContentPadding
    {
        private readonly System.Windows.Forms.Control _box;
        internal GroupBoxContentPadding(System.Windows.Forms.Control box) { _box = box; }
        public int Left { get => _box.Padding.Left; set => _box.Padding = new System.Windows.Forms.Padding(value, Top, Right, Bottom); }
        public int Top { get => _box.Padding.Top; set => _box.Padding = new System.Windows.Forms.Padding(Left, value, Right, Bottom); }
        public int Right { get => _box.Padding.Right; set => _box.Padding = new System.Windows.Forms.Padding(Left, Top, value, Bottom); }
        public int Bottom { get => _box.Padding.Bottom; set => _box.Padding = new System.Windows.Forms.Padding(Left, Top, Right, value); }
    }
}
