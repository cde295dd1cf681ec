namespace Infragistics.Win.UltraWinEditors
{
    /// <summary>Stand-in: a text editor (WinForms text box).</summary>
    public class UltraTextEditor : TextEditorControlBase { }
}
