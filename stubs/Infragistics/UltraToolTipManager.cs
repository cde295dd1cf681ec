// Stand-in for Infragistics.Win.UltraWinToolTip.UltraToolTipManager (see README): keeps one
// tooltip per control and shows it through a WinForms ToolTip.
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolTip
{
    public class UltraToolTipManager : Component
    {
        private readonly ToolTip _toolTip = new ToolTip();
        private readonly Dictionary<Control, UltraToolTipInfo> _infos = new Dictionary<Control, UltraToolTipInfo>();
        private Control _shownOn;

        public UltraToolTipManager() { }
        public UltraToolTipManager(IContainer container) { container?.Add(this); }

        public Control ContainingControl { get; set; }
        public ToolTipDisplayStyle DisplayStyle { get; set; }

        public void SetUltraToolTip(Control control, UltraToolTipInfo info)
        {
            _infos[control] = info;
            _toolTip.SetToolTip(control, info?.Enabled == DefaultableBoolean.False ? null : info?.ToolTipText);
        }

        public UltraToolTipInfo GetUltraToolTip(Control control) => _infos.TryGetValue(control, out var info) ? info : null;

        public void ShowToolTip(Control control)
        {
            if (!_infos.TryGetValue(control, out var info) || !control.IsHandleCreated) return;
            _toolTip.Show(info.ToolTipText, control, control.PointToClient(Cursor.Position));
            _shownOn = control;
        }

        public void HideToolTip()
        {
            if (_shownOn != null && _shownOn.IsHandleCreated) _toolTip.Hide(_shownOn);
            _shownOn = null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _toolTip.Dispose();
            base.Dispose(disposing);
        }
    }
}
