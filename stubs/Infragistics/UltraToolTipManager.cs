using System.Collections.Generic;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolTip
{
    /// <summary>Stand-in: keeps a tooltip info per control and shows its text through a WinForms ToolTip.</summary>
    public class UltraToolTipManager : System.ComponentModel.Component
    {
        private readonly Dictionary<Control, UltraToolTipInfo> _infos = new Dictionary<Control, UltraToolTipInfo>();
        private readonly ToolTip _tip = new ToolTip();
        public UltraToolTipManager() { }
        public UltraToolTipManager(System.ComponentModel.IContainer container) { container?.Add(this); }
        public Control ContainingControl { get; set; }
        public int AutoPopDelay { get; set; }
        public int InitialDelay { get; set; }
        public ToolTipDisplayStyle DisplayStyle { get; set; }
        public UltraToolTipInfo GetUltraToolTip(Control control) => control != null && _infos.TryGetValue(control, out var i) ? i : null;
        public void SetUltraToolTip(Control control, UltraToolTipInfo info)
        {
            _infos[control] = info;
            control.MouseEnter -= Show; control.MouseEnter += Show;
        }
        private void Show(object sender, System.EventArgs e) => _tip.SetToolTip((Control)sender, GetUltraToolTip((Control)sender)?.ToolTipText);
        protected override void Dispose(bool disposing) { if (disposing) _tip.Dispose(); base.Dispose(disposing); }
    }
}
