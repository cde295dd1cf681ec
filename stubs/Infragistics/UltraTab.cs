namespace Infragistics.Win.UltraWinTabControl
{
    /// <summary>Stand-in: one tab of an UltraTabControl; Selected = True makes it the active tab.</summary>
    public class UltraTab
    {
        private readonly UltraTabControl _owner;
        internal UltraTab(UltraTabControl owner, string key, string text) { _owner = owner; Key = key; TabPage = new UltraTabPageControl { Text = text, Tab = this }; }
        public string Key { get; set; }
        public string Text { get => TabPage.Text; set => TabPage.Text = value; }
        public UltraTabPageControl TabPage { get; }
        public int Index => _owner.Tabs.IndexOf(this);
        public bool Enabled { get; set; } = true;
        /// <summary>
        /// Visible is only stored; a hidden tab still shows.
        /// </summary>
        public bool Visible { get; set; } = true;
        public bool Active => _owner.ActiveTab == this;
        public bool Selected { get => Active; set { if (value) _owner.Activate(this); } }
        public object Tag { get; set; }
    }
}
