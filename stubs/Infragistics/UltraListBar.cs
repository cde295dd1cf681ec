// Stand-in for Infragistics.Win.UltraWinListBar.UltraListBar (see README): a WinForms list box
// showing the items of its groups; selecting one raises ItemSelected.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinListBar
{
    public class UltraListBar : ListBox, ISupportInitialize
    {
        private Appearance _appearance = new Appearance();

        public UltraListBar() { Groups = new GroupsCollection(this); }

        public event ItemEventHandler ItemSelected;
        public GroupsCollection Groups { get; }
        public bool GroupHeadersVisible { get; set; } = true;
        public DefaultableBoolean UseFlatMode { get; set; }

        public Appearance Appearance
        {
            get => _appearance;
            set { _appearance = value ?? new Appearance(); if (!_appearance.BackColor.IsEmpty) BackColor = _appearance.BackColor; }
        }

        public new UIElementBorderStyle BorderStyle
        {
            get => base.BorderStyle == System.Windows.Forms.BorderStyle.None ? UIElementBorderStyle.None : UIElementBorderStyle.Solid;
            set => base.BorderStyle = value == UIElementBorderStyle.None ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle;
        }

        internal void Rebuild()
        {
            Items.Clear();
            foreach (var group in Groups)
                foreach (var item in group.Items)
                    Items.Add(item);
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (SelectedItem is Item item) ItemSelected?.Invoke(this, new ItemEventArgs(item));
        }

        public void BeginInit() { }
        public void EndInit() { }
    }
}
