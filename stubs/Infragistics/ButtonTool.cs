// Stand-in for Infragistics.Win.UltraWinToolbars.ButtonTool (see README): a menu item.
namespace Infragistics.Win.UltraWinToolbars
{
    public class ButtonTool : ToolBase
    {
        public ButtonTool(string key) : base(key) { }
    }
}
