using System;

namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Stand-in: base of the text editors, a WinForms text box raising ValueChanged.</summary>
    public class TextEditorControlBase : System.Windows.Forms.TextBox, System.ComponentModel.ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public event EventHandler ValueChanged;
        public object Value { get => Text; set => Text = value?.ToString(); }
        public bool IsInEditMode => Focused;
        public Appearance Appearance { get; set; } = new Appearance();
        public bool UseAppStyling { get; set; }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public new UIElementBorderStyle BorderStyle { get; set; }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); ValueChanged?.Invoke(this, e); }
    }
}
