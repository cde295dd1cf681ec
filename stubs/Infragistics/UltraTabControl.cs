using System;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabControl
{
    /// <summary>Stand-in: a panel holding a WinForms TabControl. A tab change (click or Selected) first raises
    /// ActiveTabChanging while ActiveTab is still the old tab; disabled tabs cannot be chosen.</summary>
    public class UltraTabControl : Panel, System.ComponentModel.ISupportInitialize
    {
        private protected readonly TabControl _tabs = new TabControl { Dock = DockStyle.Fill };
        private UltraTab _active;
        private bool _switching;
        public UltraTabControl()
        {
            Tabs = new UltraTabsCollection(this);
            Controls.Add(_tabs);
            _tabs.Selecting += (s, e) => { if (!_switching && e.TabPage is UltraTabPageControl p && !Change(p.Tab)) e.Cancel = true; };
        }
        public event EventHandler<ActiveTabChangingEventArgs> ActiveTabChanging;
        public event EventHandler ActiveTabChanged;
        public UltraTabsCollection Tabs { get; }
        public UltraTab ActiveTab => _active;
        public UltraTab SelectedTab { get => _active; set { if (value != null) Activate(value); } }
        /// <summary>
        /// SharedControlsPage is only stored, so its controls appear on no tab here, unlike
        /// Infragistics, which shows them on every tab.
        /// </summary>
        public UltraTabSharedControlsPage SharedControlsPage { get; set; }
        public Margins TabPageMargins { get; } = new Margins();
        /// <summary>
        /// TabOrientation and Style are only stored; the WinForms tabs keep their own look and
        /// position.
        /// </summary>
        public UltraWinTabs.TabOrientation TabOrientation { get; set; }
        public UltraTabControlStyle Style { get; set; }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public void BeginInit() { }
        public void EndInit() { }

        internal void AddPage(UltraTab tab)
        {
            _switching = true;
            _tabs.TabPages.Add(tab.TabPage);
            _switching = false;
            if (_active == null) _active = tab;
        }

        internal void Activate(UltraTab tab)
        {
            if (tab == _active || !Change(tab)) return;
            _switching = true;
            _tabs.SelectedTab = tab.TabPage;
            _switching = false;
        }

        private bool Change(UltraTab tab)
        {
            if (tab == _active) return true;
            if (!tab.Enabled) return false;
            var args = new ActiveTabChangingEventArgs(tab);
            ActiveTabChanging?.Invoke(this, args);
            if (args.Cancel) return false;
            _active = tab;
            ActiveTabChanged?.Invoke(this, EventArgs.Empty);
            return true;
        }
    }
}
