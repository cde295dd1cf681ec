namespace Infragistics.Win
{
    /// <summary>Stand-in: the element of a whole control; LastElementEntered is the part last under the mouse.</summary>
    public class ControlUIElement : UIElement
    {
        public ControlUIElement(System.Windows.Forms.Control control) : base(control, control, control.ClientRectangle) { }
        public UIElement LastElementEntered { get; set; }
    }
}
