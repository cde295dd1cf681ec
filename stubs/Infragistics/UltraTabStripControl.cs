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

        /// <summary>The shared page is the strip's content: shown below the tabs, whichever tab is chosen.</summary>
        protected override void OnControlAdded(System.Windows.Forms.ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is UltraTabSharedControlsPage page) { page.Visible = true; page.BringToFront(); }
        }

        public event EventHandler<SelectedTabChangedEventArgs> SelectedTabChanged;

        public new UltraTab ActiveTab { get => base.ActiveTab; set { if (value != null) Activate(value); } }
    }
}
