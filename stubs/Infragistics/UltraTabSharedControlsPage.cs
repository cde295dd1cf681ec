namespace Infragistics.Win.UltraWinTabControl
{
    /// <summary>Stand-in: the page of controls shared by all tabs (hidden in a tab control, where the callers put nothing on it; a tab strip shows it).</summary>
    public class UltraTabSharedControlsPage : System.Windows.Forms.Panel
    {
        public UltraTabSharedControlsPage() { Visible = false; }
    }
}
