// Stand-in for Infragistics.Win.UltraWinToolbars.ToolsCollection (see README): tools by position or key.
using System.Collections.ObjectModel;
using System.Linq;

namespace Infragistics.Win.UltraWinToolbars
{
    public class ToolsCollection : Collection<ToolBase>
    {
        private readonly UltraToolbarsManager _manager;
        internal ToolsCollection(UltraToolbarsManager manager) { _manager = manager; }

        public ToolBase this[string key] => this.First(t => t.Key == key);
        public bool Exists(string key) => this.Any(t => t.Key == key);

        public void AddRange(ToolBase[] tools)
        {
            foreach (var tool in tools) Add(tool);
        }

        protected override void InsertItem(int index, ToolBase tool)
        {
            base.InsertItem(index, tool);
            if (_manager == null) return;
            tool.Manager = _manager;
            if (tool is PopupMenuTool popup)
                foreach (var child in popup.Tools) child.Manager = _manager;
        }
    }
}
