using System;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListBar
{
    /// <summary>Stand-in: a WinForms list box of the items of all groups; choosing one raises ItemSelected.</summary>
    public class UltraListBar : ListBox, System.ComponentModel.ISupportInitialize
    {
        public UltraListBar() { Groups = new GroupsCollection(this); }
        public event EventHandler<ItemEventArgs> ItemSelected;
        public GroupsCollection Groups { get; }
        public Appearance Appearance { get; set; } = new Appearance();
        public new UIElementBorderStyle BorderStyle { get; set; }
        public bool GroupHeadersVisible { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        private readonly System.Collections.Generic.List<Item> _shown = new System.Collections.Generic.List<Item>();
        internal void Changed() { Items.Clear(); _shown.Clear(); foreach (var g in Groups) foreach (var i in g.Items) { _shown.Add(i); Items.Add(i.Text ?? ""); } }
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); if (SelectedIndex >= 0) ItemSelected?.Invoke(this, new ItemEventArgs(_shown[SelectedIndex])); }
    }
}
