namespace Infragistics.Win
{
    /// <summary>Stand-in: the check box part of a node.</summary>
    public class CheckIndicatorUIElement : UIElement
    {
        public CheckIndicatorUIElement(System.Windows.Forms.Control control, object context, System.Drawing.Rectangle rect) : base(control, context, rect) { }
    }
}
