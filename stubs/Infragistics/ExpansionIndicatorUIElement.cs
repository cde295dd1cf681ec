namespace Infragistics.Win
{
    /// <summary>Stand-in: the expand/collapse part of a node.</summary>
    public class ExpansionIndicatorUIElement : UIElement
    {
        public ExpansionIndicatorUIElement(System.Windows.Forms.Control control, object context, System.Drawing.Rectangle rect) : base(control, context, rect) { }
    }
}
