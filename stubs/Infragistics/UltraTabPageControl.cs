namespace Infragistics.Win.UltraWinTabControl
{
    /// <summary>Stand-in: the page of one tab (a WinForms tab page).</summary>
    public class UltraTabPageControl : System.Windows.Forms.TabPage
    {
        public UltraTab Tab { get; internal set; }
    }
}
