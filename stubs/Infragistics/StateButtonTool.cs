// Stand-in for Infragistics.Win.UltraWinToolbars.StateButtonTool (see README): a button that stays
// checked; a click toggles it, or within an option set checks it and unchecks the others.
namespace Infragistics.Win.UltraWinToolbars
{
    public class StateButtonTool : ToolBase
    {
        private bool _checked;

        public StateButtonTool(string key) : base(key) { }

        public string OptionSetKey { get; set; }

        public bool Checked
        {
            get => Root is StateButtonTool root && root != this ? root.Checked : _checked;
            set
            {
                if (Root is StateButtonTool root && root != this) { root.Checked = value; return; }
                _checked = value;
                if (value && Manager != null && OptionSetKey != null)
                    foreach (var other in Manager.Tools)
                        if (other != this && other is StateButtonTool s && s.OptionSetKey == OptionSetKey) s._checked = false;
                Manager?.Refresh();
            }
        }

        internal override void OnClick()
        {
            var set = OptionSetKey == null ? null : Manager?.OptionSets[OptionSetKey];
            Checked = !Checked || (set != null && !set.AllowAllUp);
        }
    }
}
