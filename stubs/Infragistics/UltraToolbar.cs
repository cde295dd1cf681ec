// Stand-in for Infragistics.Win.UltraWinToolbars.UltraToolbar (see README): a row of tools; once
// in a manager docked within a container it shows as a WinForms ToolStrip whose buttons click
// the tools.
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public class UltraToolbar
    {
        public UltraToolbar(string key) { Key = key; Tools = new ToolsCollection(null); }

        public string Key { get; }
        public string Text { get; set; }
        public DockedPosition DockedPosition { get; set; }
        public int DockedRow { get; set; }
        public int DockedColumn { get; set; }
        public ToolbarSettings Settings { get; } = new ToolbarSettings();
        public ToolsCollection Tools { get; }
        internal ToolStrip Strip { get; private set; }

        /// <summary>Builds the strip from the manager's tools of the same keys.</summary>
        internal ToolStrip Show(UltraToolbarsManager manager)
        {
            Strip = new ToolStrip { Text = Text, Dock = DockedPosition == DockedPosition.Bottom ? DockStyle.Bottom : DockStyle.Top };
            foreach (var own in Tools)
            {
                var tool = manager.Tools.Exists(own.Key) ? manager.Tools[own.Key] : own;
                var button = new ToolStripButton(tool.SharedProps.Caption, tool.SharedProps.AppearancesSmall.Appearance.Image as Image) { Name = tool.Key, ToolTipText = tool.SharedProps.Caption };
                button.Click += (s, e) => manager.Click(tool);
                Strip.Items.Add(button);
            }
            manager.Refresh();
            return Strip;
        }
    }
}
