using System;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListBar
{
    /// <summary>Stand-in: a WinForms list box of the items of all groups; choosing one raises ItemSelected.</summary>
    public class UltraListBar : ListBox, System.ComponentModel.ISupportInitialize
    {
        private Appearance _appearance = new Appearance();
        public UltraListBar() { Groups = new GroupsCollection(this); }
        public event ItemEventHandler ItemSelected;
        public GroupsCollection Groups { get; }
        public Appearance Appearance { get => _appearance; set { _appearance = value ?? new Appearance(); if (!_appearance.BackColor.IsEmpty) BackColor = _appearance.BackColor; } }
        public new UIElementBorderStyle BorderStyle
        {
            get => base.BorderStyle == System.Windows.Forms.BorderStyle.None ? UIElementBorderStyle.None : UIElementBorderStyle.Solid;
            set => base.BorderStyle = value == UIElementBorderStyle.None ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }
        public bool GroupHeadersVisible { get; set; } = true;
        public DefaultableBoolean UseFlatMode { get; set; }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
        /// <summary>
        /// All groups' items go into one flat list with no group headers, whatever
        /// GroupHeadersVisible says, unlike Infragistics, which shows each group.
        /// </summary>
        internal void Changed() { Items.Clear(); foreach (var g in Groups) foreach (var i in g.Items) Items.Add(i); }
        protected override void OnSelectedIndexChanged(EventArgs e) { base.OnSelectedIndexChanged(e); if (SelectedItem is Item i) ItemSelected?.Invoke(this, new ItemEventArgs(i)); }
    }
}
