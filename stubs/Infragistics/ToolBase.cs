// Stand-in for Infragistics.Win.UltraWinToolbars.ToolBase (see README): a tool known by its key;
// once it is in a toolbars manager its SharedProps are those of the manager's tool with that key.
namespace Infragistics.Win.UltraWinToolbars
{
    public abstract class ToolBase
    {
        private readonly SharedProps _own = new SharedProps();

        protected ToolBase(string key) { Key = key; }

        public string Key { get; }
        internal UltraToolbarsManager Manager { get; set; }

        public SharedProps SharedProps =>
            Manager != null && Manager.Tools.Exists(Key) && Manager.Tools[Key] != this ? Manager.Tools[Key].SharedProps : _own;

        public SharedProps SharedPropsInternal => SharedProps;

        /// <summary>The manager's tool of this key (this one when it has none).</summary>
        internal ToolBase Root => Manager != null && Manager.Tools.Exists(Key) ? Manager.Tools[Key] : this;

        public event ToolClickEventHandler ToolClick;

        /// <summary>What a click does to the tool's own state, before ToolClick.</summary>
        internal virtual void OnClick() { }

        internal void RaiseToolClick() => ToolClick?.Invoke(this, new ToolClickEventArgs(this));
    }
}
