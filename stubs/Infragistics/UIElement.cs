using System;
using System.Drawing;

namespace Infragistics.Win
{
    /// <summary>Stand-in: a drawn part of a control, with the object it shows (its context) and its place.</summary>
    public class UIElement
    {
        public UIElement(System.Windows.Forms.Control control, object context, Rectangle rect) { Control = control; Context = context; Rect = rect; }
        public System.Windows.Forms.Control Control { get; }
        public object Context { get; }
        public Rectangle Rect { get; }
        public UIElement Parent { get; set; }
        /// <summary>The object the user would select here (a node), as its context.</summary>
        public object SelectableItem => Context;
        public object GetContext(Type type) => Context != null && type.IsInstanceOfType(Context) ? Context : null;
        public object GetContext() => Context;
        public UIElement GetAncestor(Type type) { for (var p = Parent; p != null; p = p.Parent) if (type.IsInstanceOfType(p)) return p; return null; }
    }
}
