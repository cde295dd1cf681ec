using System.Collections.Generic;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolTip
{
    /// <summary>Stand-in: keeps a tooltip info per control and shows its text through a WinForms ToolTip.</summary>
    public class UltraToolTipManager : System.ComponentModel.Component
    {
        private readonly Dictionary<Control, UltraToolTipInfo> _infos = new Dictionary<Control, UltraToolTipInfo>();
        private readonly ToolTip _tip = new ToolTip();
        private Control _shownOn;
        public UltraToolTipManager() { }
        public UltraToolTipManager(System.ComponentModel.IContainer container) { container?.Add(this); }
        public Control ContainingControl { get; set; }
        /// <summary>
        /// AutoPopDelay, InitialDelay and DisplayStyle are only stored; the WinForms ToolTip keeps
        /// its own delays and style.
        /// </summary>
        public int AutoPopDelay { get; set; }
        public int InitialDelay { get; set; }
        public ToolTipDisplayStyle DisplayStyle { get; set; }
        /// <summary>A control without a tooltip yet gets an empty one.</summary>
        public UltraToolTipInfo GetUltraToolTip(Control control)
        {
            if (control == null) return null;
            if (!_infos.ContainsKey(control)) SetUltraToolTip(control, new UltraToolTipInfo());
            return _infos[control];
        }
        public void SetUltraToolTip(Control control, UltraToolTipInfo info)
        {
            _infos[control] = info;
            control.MouseEnter -= Show; control.MouseEnter += Show;
            Show(control, System.EventArgs.Empty);
        }
        private void Show(object sender, System.EventArgs e)
        {
            var info = GetUltraToolTip((Control)sender);
            // Only the text is shown; the info's title and image are not shown here, unlike
            // Infragistics.
            _tip.SetToolTip((Control)sender, info?.Enabled == DefaultableBoolean.False ? null : info?.ToolTipText);
        }
        public void ShowToolTip(Control control)
        {
            if (!_infos.TryGetValue(control, out var info) || !control.IsHandleCreated) return;
            _tip.Show(info.ToolTipText, control, control.PointToClient(Cursor.Position));
            _shownOn = control;
        }
        public void HideToolTip()
        {
            if (_shownOn != null && _shownOn.IsHandleCreated) _tip.Hide(_shownOn);
            _shownOn = null;
        }
        protected override void Dispose(bool disposing) { if (disposing) _tip.Dispose(); base.Dispose(disposing); }
    }
}
