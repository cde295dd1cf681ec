using System.Drawing;

namespace Infragistics.Win.Misc
{
    /// <summary>Stand-in: a group box whose content panel collapses to its caption when not Expanded; a click on the caption toggles it.</summary>
    public class UltraExpandableGroupBox : System.Windows.Forms.GroupBox, System.ComponentModel.ISupportInitialize
    {
        private bool _expanded = true;
        public Size ExpandedSize { get; set; }
        public GroupBoxViewStyle ViewStyle { get; set; }
        public bool Expanded
        {
            get => _expanded;
            set { _expanded = value; foreach (System.Windows.Forms.Control c in Controls) c.Visible = value; if (!ExpandedSize.IsEmpty) Size = value ? ExpandedSize : new Size(ExpandedSize.Width, 20); }
        }
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        protected override void OnMouseClick(System.Windows.Forms.MouseEventArgs e) { base.OnMouseClick(e); if (e.Y <= Font.Height) Expanded = !Expanded; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}
