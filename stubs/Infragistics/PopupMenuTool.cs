// Stand-in for Infragistics.Win.UltraWinToolbars.PopupMenuTool (see README): a menu of tools.
namespace Infragistics.Win.UltraWinToolbars
{
    public class PopupMenuTool : ToolBase
    {
        public PopupMenuTool(string key) : base(key) { Tools = new ToolsCollection(null); }
        public ToolsCollection Tools { get; }
    }
}
