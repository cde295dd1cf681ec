// Stand-in for Infragistics.Win.UltraWinTabControl.UltraTabStripControl (see README): a row of
// tabs over one shared page of controls; choosing a tab raises SelectedTabChanged.
using System;

namespace Infragistics.Win.UltraWinTabControl
{
    public class UltraTabStripControl : UltraTabControl
    {
        public UltraTabStripControl()
        {
            _tabs.Dock = System.Windows.Forms.DockStyle.Top;
            _tabs.Height = 24;
            ActiveTabChanged += (s, e) => SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(ActiveTab));
        }

        public event EventHandler<SelectedTabChangedEventArgs> SelectedTabChanged;

        public new UltraTab ActiveTab { get => base.ActiveTab; set { if (value != null) Activate(value); } }
    }
}
