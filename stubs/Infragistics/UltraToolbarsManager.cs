// Stand-in for Infragistics.Win.UltraWinToolbars.UltraToolbarsManager (see README): holds the
// tools; a popup menu tool set as a control's context menu opens as a WinForms ContextMenuStrip
// whose items follow the tools' SharedProps and raise ToolClick.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        private readonly Dictionary<Control, string> _menuKeys = new Dictionary<Control, string>();

        public UltraToolbarsManager() { Tools = new ToolsCollection(this); Toolbars = new ToolbarsCollection(this); }

        public ToolbarsCollection Toolbars { get; }
        public OptionSetsCollection OptionSets { get; } = new OptionSetsCollection();
        public RuntimeCustomizationOptions RuntimeCustomizationOptions { get; set; }

        /// <summary>A click on a toolbar button: the tool's state, then its ToolClick and the manager's.</summary>
        internal void Click(ToolBase tool)
        {
            tool.OnClick();
            tool.RaiseToolClick();
            ToolClick?.Invoke(this, new ToolClickEventArgs(tool));
        }

        /// <summary>Shows the state buttons' checks on the strips.</summary>
        internal void Refresh()
        {
            foreach (var toolbar in Toolbars)
                if (toolbar.Strip != null)
                    foreach (ToolStripItem item in toolbar.Strip.Items)
                        if (item is ToolStripButton b && Tools.Exists(b.Name)) b.Checked = Tools[b.Name] is StateButtonTool s && s.Checked;
        }
        public UltraToolbarsManager(IContainer container) : this() { container?.Add(this); }

        public event ToolClickEventHandler ToolClick;

        public ToolsCollection Tools { get; }
        public int DesignerFlags { get; set; }
        public Control DockWithinContainer { get; set; }
        public Type DockWithinContainerBaseType { get; set; }
        public bool HideToolbars { get; set; }
        public int ShowFullMenusDelay { get; set; }

        public void SetContextMenuUltra(Control control, string key)
        {
            _menuKeys[control] = key;
            // Unlike Infragistics, which shows its own popup, this stub works through the
            // control's ContextMenuStrip. A strip already set is kept, so a control with a strip
            // of its own never shows the popup tool, while a strip made here refills from the
            // latest key each time it opens.
            if (control.ContextMenuStrip != null) return;
            var menu = new ContextMenuStrip();
            menu.Opening += (s, e) => FillMenu(menu, _menuKeys[control], e);
            control.ContextMenuStrip = menu;
        }

        private void FillMenu(ContextMenuStrip menu, string key, CancelEventArgs e)
        {
            menu.Items.Clear();
            if (string.IsNullOrEmpty(key) || !Tools.Exists(key) || !(Tools[key] is PopupMenuTool popup)) { e.Cancel = true; return; }
            foreach (var tool in popup.Tools)
            {
                var root = Tools.Exists(tool.Key) ? Tools[tool.Key] : tool;
                var item = new ToolStripMenuItem(root.SharedProps.Caption) { Visible = root.SharedProps.Visible, Enabled = root.SharedProps.Enabled };
                item.Click += (s, a) => ToolClick?.Invoke(this, new ToolClickEventArgs(root));
                menu.Items.Add(item);
            }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
