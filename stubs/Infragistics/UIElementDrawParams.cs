namespace Infragistics.Win
{
    /// <summary>Stand-in: what a draw filter gets: the graphics and the element being drawn.</summary>
    public struct UIElementDrawParams
    {
        public UIElementDrawParams(System.Drawing.Graphics graphics, UIElement element) { Graphics = graphics; Element = element; }
        public System.Drawing.Graphics Graphics { get; }
        public UIElement Element { get; }
        public System.Drawing.Rectangle ElementResultRect => Element.Rect;
    }
}
