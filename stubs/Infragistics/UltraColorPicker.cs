namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Stand-in: a colour box that opens the WinForms colour dialog when clicked.</summary>
    public class UltraColorPicker : System.Windows.Forms.Panel, System.ComponentModel.ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public System.Drawing.Color Color { get => BackColor; set => BackColor = value; }
        public bool UseAppStyling { get; set; }
        public Appearance Appearance { get; set; } = new Appearance();
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public UIElementButtonStyle ButtonStyle { get; set; }
        protected override void OnClick(System.EventArgs e)
        {
            base.OnClick(e);
            using (var d = new System.Windows.Forms.ColorDialog { Color = Color }) if (d.ShowDialog() == System.Windows.Forms.DialogResult.OK) Color = d.Color;
        }
    }
}
