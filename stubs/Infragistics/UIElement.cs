// Stand-in for Infragistics.Win.UIElement (see README): a part of a control under the mouse.
using System.Drawing;

namespace Infragistics.Win
{
    public class UIElement
    {
        public Rectangle Rect { get; set; }
        public object SelectableItem { get; set; }
        public UIElement LastElementEntered { get; set; }
    }
}
