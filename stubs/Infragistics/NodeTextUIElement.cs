// Stand-in for Infragistics.Win.UltraWinTree.NodeTextUIElement (see README): the text of a tree node.
namespace Infragistics.Win.UltraWinTree
{
    public class NodeTextUIElement : UIElement
    {
        public NodeTextUIElement(System.Windows.Forms.Control control, object context, System.Drawing.Rectangle rect) : base(control, context, rect) { }
    }
}
